Partial Class MDIProveedores
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIProveedores))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.VsNetMenuProvider1 = New vbWindowsUI.VSNetMenuProvider(Me.components)
        Me.WinPopup1 = New WinPopup.WinPopup()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Elrivo = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.tlpMenu = New System.Windows.Forms.TableLayoutPanel()
        Me.lblVersion = New MetroFormCustomControls.CustomControl1()
        Me.lblUsuario = New MetroFormCustomControls.CustomControl1()
        Me.lblDatosSucursal = New MetroFormCustomControls.CustomControl1()
        Me.lblEmpresa = New MetroFormCustomControls.CustomControl1()
        Me.msMenuPrincipal = New System.Windows.Forms.MenuStrip()
        Me.PréstamoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfiguraciónToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SistemaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProveedoresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SucursalTimbradoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CajaTimbradoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MadreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MódulosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CambiarDeEmpresaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalirToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArchivosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProveedoresToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.TablasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BancosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.GeografíaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PaísToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DepartamentoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CiudadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZonaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SucursalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConceptosDeNotasDeCréditoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IVAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ResponsableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResponsableDeOrdenCompraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LugarDeOrigenDeOrdenDeCompraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TipoDeComprobanteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TipoDeFormaDePagoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TipoDeTarjetaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TipoDeRetenciónToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TipoDeGastosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MonedasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CotizaciónDeMonedasToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MovimientosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FacturasAPagarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrdenDePagoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.PlanillaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CargaDePlanillaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConsultaDePlanillaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.PagoDePlanillaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PagosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AplicarPagosEnAvanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PagosAutomaticosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.RetencionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RetencionToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.GeneracionMasivaTesakaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProcesosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RangoDeComprobantesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InformesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListadosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CotizaciónDeMonedasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProveedoresToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.FacturasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResumenPorFechaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResumenIVAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResumenPorTipoDeGastoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ControlDeFormaDePagoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResumenDeGastosPorCajaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.APagarPorFechaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AntiguedadDeSaldosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PendienteDePagoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RetencionToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorFechaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.OrdenDePagoToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorProveedorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorChequeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PendientesDePagoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PagosToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResumenPorFechaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorFormaDePagoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NotaDeCreditoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.AcumuladoDeComprasYPagosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnticiposPendientesDeAplicaciónToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.DiferenciaDeCambioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RendicionDePagosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ChequesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorFechaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExtractoDeCuentasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorProveedorToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResumenPorProveedorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VentanaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CascadaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MosaicoHorizontalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MosaicoVerticalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CerrarTodoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AyudaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ElriVoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContenidoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AcercaDeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel2.SuspendLayout()
        Me.tlpMenu.SuspendLayout()
        Me.msMenuPrincipal.SuspendLayout()
        Me.SuspendLayout()
        '
        'WinPopup1
        '
        Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.WinPopup1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WinPopup1.Location = New System.Drawing.Point(1150, 590)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.WinPopup1.TabIndex = 1
        Me.WinPopup1.WinPopupAutoHide = False
        Me.WinPopup1.WinPopupAutoShow = False
        Me.WinPopup1.WinPopupGosth = False
        Me.WinPopup1.WinPopupGosthSpeed = 25
        '
        'Elrivo
        '
        Me.Elrivo.Icon = CType(resources.GetObject("Elrivo.Icon"), System.Drawing.Icon)
        Me.Elrivo.Text = "Elrivo"
        Me.Elrivo.Visible = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(7, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(313, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Label1"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(7, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(313, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Label2"
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Location = New System.Drawing.Point(1058, 141)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(320, 48)
        Me.Panel2.TabIndex = 298
        Me.Panel2.Visible = False
        '
        'tlpMenu
        '
        Me.tlpMenu.ColumnCount = 5
        Me.tlpMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.tlpMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 42.0!))
        Me.tlpMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.5!))
        Me.tlpMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.0!))
        Me.tlpMenu.Controls.Add(Me.lblVersion, 4, 0)
        Me.tlpMenu.Controls.Add(Me.lblUsuario, 3, 0)
        Me.tlpMenu.Controls.Add(Me.lblDatosSucursal, 2, 0)
        Me.tlpMenu.Controls.Add(Me.lblEmpresa, 0, 0)
        Me.tlpMenu.Controls.Add(Me.msMenuPrincipal, 1, 0)
        Me.tlpMenu.Location = New System.Drawing.Point(0, 0)
        Me.tlpMenu.Name = "tlpMenu"
        Me.tlpMenu.RowCount = 1
        Me.tlpMenu.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMenu.Size = New System.Drawing.Size(1379, 49)
        Me.tlpMenu.TabIndex = 305
        '
        'lblVersion
        '
        Me.lblVersion.BackColor = System.Drawing.Color.White
        Me.lblVersion.BorderColor = System.Drawing.Color.Empty
        Me.lblVersion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblVersion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblVersion.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.ForeColor = System.Drawing.Color.Black
        Me.lblVersion.Location = New System.Drawing.Point(1187, 0)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(189, 49)
        Me.lblVersion.TabIndex = 308
        Me.lblVersion.Text = "Version"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUsuario
        '
        Me.lblUsuario.BackColor = System.Drawing.Color.White
        Me.lblUsuario.BorderColor = System.Drawing.Color.Empty
        Me.lblUsuario.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUsuario.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblUsuario.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUsuario.ForeColor = System.Drawing.Color.Black
        Me.lblUsuario.Location = New System.Drawing.Point(1015, 0)
        Me.lblUsuario.Name = "lblUsuario"
        Me.lblUsuario.Size = New System.Drawing.Size(166, 49)
        Me.lblUsuario.TabIndex = 308
        Me.lblUsuario.Text = "Usuario"
        Me.lblUsuario.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDatosSucursal
        '
        Me.lblDatosSucursal.BackColor = System.Drawing.Color.White
        Me.lblDatosSucursal.BorderColor = System.Drawing.Color.Empty
        Me.lblDatosSucursal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDatosSucursal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblDatosSucursal.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatosSucursal.ForeColor = System.Drawing.Color.Black
        Me.lblDatosSucursal.Location = New System.Drawing.Point(788, 0)
        Me.lblDatosSucursal.Name = "lblDatosSucursal"
        Me.lblDatosSucursal.Size = New System.Drawing.Size(221, 49)
        Me.lblDatosSucursal.TabIndex = 307
        Me.lblDatosSucursal.Text = "Datos Sucursal"
        Me.lblDatosSucursal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblEmpresa
        '
        Me.lblEmpresa.BackColor = System.Drawing.Color.White
        Me.lblEmpresa.BorderColor = System.Drawing.Color.Empty
        Me.lblEmpresa.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblEmpresa.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblEmpresa.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmpresa.ForeColor = System.Drawing.Color.Black
        Me.lblEmpresa.Location = New System.Drawing.Point(3, 0)
        Me.lblEmpresa.Name = "lblEmpresa"
        Me.lblEmpresa.Size = New System.Drawing.Size(200, 49)
        Me.lblEmpresa.TabIndex = 306
        Me.lblEmpresa.Text = "Datos Empresa"
        Me.lblEmpresa.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'msMenuPrincipal
        '
        Me.msMenuPrincipal.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.msMenuPrincipal.BackColor = System.Drawing.Color.White
        Me.msMenuPrincipal.Dock = System.Windows.Forms.DockStyle.None
        Me.msMenuPrincipal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PréstamoToolStripMenuItem, Me.ArchivosToolStripMenuItem, Me.MovimientosToolStripMenuItem, Me.ProcesosToolStripMenuItem, Me.InformesToolStripMenuItem, Me.VentanaToolStripMenuItem, Me.AyudaToolStripMenuItem})
        Me.msMenuPrincipal.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.msMenuPrincipal.Location = New System.Drawing.Point(206, 0)
        Me.msMenuPrincipal.Name = "msMenuPrincipal"
        Me.msMenuPrincipal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.msMenuPrincipal.Size = New System.Drawing.Size(579, 49)
        Me.msMenuPrincipal.TabIndex = 299
        Me.msMenuPrincipal.Text = "MenuStrip1"
        '
        'PréstamoToolStripMenuItem
        '
        Me.PréstamoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConfiguraciónToolStripMenuItem, Me.MadreToolStripMenuItem, Me.MódulosToolStripMenuItem, Me.ToolStripMenuItem3, Me.CambiarDeEmpresaToolStripMenuItem, Me.SalirToolStripMenuItem1})
        Me.PréstamoToolStripMenuItem.Name = "PréstamoToolStripMenuItem"
        Me.PréstamoToolStripMenuItem.Size = New System.Drawing.Size(84, 45)
        Me.PréstamoToolStripMenuItem.Text = "&Proveedores"
        '
        'ConfiguraciónToolStripMenuItem
        '
        Me.ConfiguraciónToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SistemaToolStripMenuItem, Me.ProveedoresToolStripMenuItem, Me.SucursalTimbradoToolStripMenuItem, Me.CajaTimbradoToolStripMenuItem})
        Me.ConfiguraciónToolStripMenuItem.Image = CType(resources.GetObject("ConfiguraciónToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ConfiguraciónToolStripMenuItem.Name = "ConfiguraciónToolStripMenuItem"
        Me.ConfiguraciónToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.ConfiguraciónToolStripMenuItem.Text = "Proveedores"
        '
        'SistemaToolStripMenuItem
        '
        Me.SistemaToolStripMenuItem.Name = "SistemaToolStripMenuItem"
        Me.SistemaToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.SistemaToolStripMenuItem.Text = "Sistema"
        '
        'ProveedoresToolStripMenuItem
        '
        Me.ProveedoresToolStripMenuItem.Name = "ProveedoresToolStripMenuItem"
        Me.ProveedoresToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.ProveedoresToolStripMenuItem.Text = "Proveedores"
        '
        'SucursalTimbradoToolStripMenuItem
        '
        Me.SucursalTimbradoToolStripMenuItem.Name = "SucursalTimbradoToolStripMenuItem"
        Me.SucursalTimbradoToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.SucursalTimbradoToolStripMenuItem.Text = "Sucursal Timbrado"
        '
        'CajaTimbradoToolStripMenuItem
        '
        Me.CajaTimbradoToolStripMenuItem.Name = "CajaTimbradoToolStripMenuItem"
        Me.CajaTimbradoToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.CajaTimbradoToolStripMenuItem.Text = "Caja Timbrado"
        '
        'MadreToolStripMenuItem
        '
        Me.MadreToolStripMenuItem.Name = "MadreToolStripMenuItem"
        Me.MadreToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.MadreToolStripMenuItem.Text = "Madre"
        '
        'MódulosToolStripMenuItem
        '
        Me.MódulosToolStripMenuItem.Name = "MódulosToolStripMenuItem"
        Me.MódulosToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.MódulosToolStripMenuItem.Text = "Módulos"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(180, 6)
        '
        'CambiarDeEmpresaToolStripMenuItem
        '
        Me.CambiarDeEmpresaToolStripMenuItem.Name = "CambiarDeEmpresaToolStripMenuItem"
        Me.CambiarDeEmpresaToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.CambiarDeEmpresaToolStripMenuItem.Text = "Cambiar de Empresa"
        '
        'SalirToolStripMenuItem1
        '
        Me.SalirToolStripMenuItem1.AutoSize = False
        Me.SalirToolStripMenuItem1.Image = CType(resources.GetObject("SalirToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.SalirToolStripMenuItem1.ImageTransparentColor = System.Drawing.Color.White
        Me.SalirToolStripMenuItem1.Name = "SalirToolStripMenuItem1"
        Me.SalirToolStripMenuItem1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SalirToolStripMenuItem1.Size = New System.Drawing.Size(183, 30)
        Me.SalirToolStripMenuItem1.Text = "Salir"
        '
        'ArchivosToolStripMenuItem
        '
        Me.ArchivosToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProveedoresToolStripMenuItem1, Me.ToolStripMenuItem4, Me.TablasToolStripMenuItem})
        Me.ArchivosToolStripMenuItem.Name = "ArchivosToolStripMenuItem"
        Me.ArchivosToolStripMenuItem.Size = New System.Drawing.Size(65, 45)
        Me.ArchivosToolStripMenuItem.Text = "&Archivos"
        '
        'ProveedoresToolStripMenuItem1
        '
        Me.ProveedoresToolStripMenuItem1.Name = "ProveedoresToolStripMenuItem1"
        Me.ProveedoresToolStripMenuItem1.Size = New System.Drawing.Size(139, 22)
        Me.ProveedoresToolStripMenuItem1.Text = "Proveedores"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(136, 6)
        '
        'TablasToolStripMenuItem
        '
        Me.TablasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BancosToolStripMenuItem, Me.ToolStripMenuItem6, Me.GeografíaToolStripMenuItem, Me.ToolStripMenuItem7, Me.ConceptosDeNotasDeCréditoToolStripMenuItem, Me.IVAToolStripMenuItem, Me.ToolStripSeparator1, Me.ResponsableToolStripMenuItem, Me.ResponsableDeOrdenCompraToolStripMenuItem, Me.LugarDeOrigenDeOrdenDeCompraToolStripMenuItem, Me.ToolStripSeparator2, Me.TipoDeComprobanteToolStripMenuItem, Me.TipoDeFormaDePagoToolStripMenuItem, Me.TipoDeTarjetaToolStripMenuItem, Me.TipoDeRetenciónToolStripMenuItem, Me.TipoDeGastosToolStripMenuItem, Me.ToolStripSeparator3, Me.MonedasToolStripMenuItem, Me.CotizaciónDeMonedasToolStripMenuItem1})
        Me.TablasToolStripMenuItem.Name = "TablasToolStripMenuItem"
        Me.TablasToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.TablasToolStripMenuItem.Text = "Tablas"
        '
        'BancosToolStripMenuItem
        '
        Me.BancosToolStripMenuItem.Name = "BancosToolStripMenuItem"
        Me.BancosToolStripMenuItem.Size = New System.Drawing.Size(273, 22)
        Me.BancosToolStripMenuItem.Text = "Bancos"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(270, 6)
        '
        'GeografíaToolStripMenuItem
        '
        Me.GeografíaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PaísToolStripMenuItem, Me.DepartamentoToolStripMenuItem, Me.CiudadToolStripMenuItem, Me.ZonaToolStripMenuItem, Me.SucursalToolStripMenuItem})
        Me.GeografíaToolStripMenuItem.Name = "GeografíaToolStripMenuItem"
        Me.GeografíaToolStripMenuItem.Size = New System.Drawing.Size(273, 22)
        Me.GeografíaToolStripMenuItem.Text = "Geografía"
        '
        'PaísToolStripMenuItem
        '
        Me.PaísToolStripMenuItem.Name = "PaísToolStripMenuItem"
        Me.PaísToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.PaísToolStripMenuItem.Text = "País"
        '
        'DepartamentoToolStripMenuItem
        '
        Me.DepartamentoToolStripMenuItem.Name = "DepartamentoToolStripMenuItem"
        Me.DepartamentoToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.DepartamentoToolStripMenuItem.Text = "Departamento"
        '
        'CiudadToolStripMenuItem
        '
        Me.CiudadToolStripMenuItem.Name = "CiudadToolStripMenuItem"
        Me.CiudadToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.CiudadToolStripMenuItem.Text = "Ciudad"
        '
        'ZonaToolStripMenuItem
        '
        Me.ZonaToolStripMenuItem.Name = "ZonaToolStripMenuItem"
        Me.ZonaToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.ZonaToolStripMenuItem.Text = "Zona"
        '
        'SucursalToolStripMenuItem
        '
        Me.SucursalToolStripMenuItem.Name = "SucursalToolStripMenuItem"
        Me.SucursalToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.SucursalToolStripMenuItem.Text = "Sucursal"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(270, 6)
        '
        'ConceptosDeNotasDeCréditoToolStripMenuItem
        '
        Me.ConceptosDeNotasDeCréditoToolStripMenuItem.Name = "ConceptosDeNotasDeCréditoToolStripMenuItem"
        Me.ConceptosDeNotasDeCréditoToolStripMenuItem.Size = New System.Drawing.Size(273, 22)
        Me.ConceptosDeNotasDeCréditoToolStripMenuItem.Text = "Conceptos de Notas de Crédito"
        '
        'IVAToolStripMenuItem
        '
        Me.IVAToolStripMenuItem.Name = "IVAToolStripMenuItem"
        Me.IVAToolStripMenuItem.Size = New System.Drawing.Size(273, 22)
        Me.IVAToolStripMenuItem.Text = "IVA"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(270, 6)
        '
        'ResponsableToolStripMenuItem
        '
        Me.ResponsableToolStripMenuItem.Name = "ResponsableToolStripMenuItem"
        Me.ResponsableToolStripMenuItem.Size = New System.Drawing.Size(273, 22)
        Me.ResponsableToolStripMenuItem.Text = "Responsable"
        '
        'ResponsableDeOrdenCompraToolStripMenuItem
        '
        Me.ResponsableDeOrdenCompraToolStripMenuItem.Name = "ResponsableDeOrdenCompraToolStripMenuItem"
        Me.ResponsableDeOrdenCompraToolStripMenuItem.Size = New System.Drawing.Size(273, 22)
        Me.ResponsableDeOrdenCompraToolStripMenuItem.Text = "Responsable de Orden Compra"
        '
        'LugarDeOrigenDeOrdenDeCompraToolStripMenuItem
        '
        Me.LugarDeOrigenDeOrdenDeCompraToolStripMenuItem.Name = "LugarDeOrigenDeOrdenDeCompraToolStripMenuItem"
        Me.LugarDeOrigenDeOrdenDeCompraToolStripMenuItem.Size = New System.Drawing.Size(273, 22)
        Me.LugarDeOrigenDeOrdenDeCompraToolStripMenuItem.Text = "Lugar de Origen de Orden de Compra"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(270, 6)
        '
        'TipoDeComprobanteToolStripMenuItem
        '
        Me.TipoDeComprobanteToolStripMenuItem.Name = "TipoDeComprobanteToolStripMenuItem"
        Me.TipoDeComprobanteToolStripMenuItem.Size = New System.Drawing.Size(273, 22)
        Me.TipoDeComprobanteToolStripMenuItem.Text = "Tipo de Comprobante"
        '
        'TipoDeFormaDePagoToolStripMenuItem
        '
        Me.TipoDeFormaDePagoToolStripMenuItem.Name = "TipoDeFormaDePagoToolStripMenuItem"
        Me.TipoDeFormaDePagoToolStripMenuItem.Size = New System.Drawing.Size(273, 22)
        Me.TipoDeFormaDePagoToolStripMenuItem.Text = "Tipo de Forma de Pago"
        '
        'TipoDeTarjetaToolStripMenuItem
        '
        Me.TipoDeTarjetaToolStripMenuItem.Name = "TipoDeTarjetaToolStripMenuItem"
        Me.TipoDeTarjetaToolStripMenuItem.Size = New System.Drawing.Size(273, 22)
        Me.TipoDeTarjetaToolStripMenuItem.Text = "Tipo de Tarjeta"
        '
        'TipoDeRetenciónToolStripMenuItem
        '
        Me.TipoDeRetenciónToolStripMenuItem.Name = "TipoDeRetenciónToolStripMenuItem"
        Me.TipoDeRetenciónToolStripMenuItem.Size = New System.Drawing.Size(273, 22)
        Me.TipoDeRetenciónToolStripMenuItem.Text = "Tipo de Retención"
        '
        'TipoDeGastosToolStripMenuItem
        '
        Me.TipoDeGastosToolStripMenuItem.Name = "TipoDeGastosToolStripMenuItem"
        Me.TipoDeGastosToolStripMenuItem.Size = New System.Drawing.Size(273, 22)
        Me.TipoDeGastosToolStripMenuItem.Text = "Tipo de Gastos"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(270, 6)
        '
        'MonedasToolStripMenuItem
        '
        Me.MonedasToolStripMenuItem.Name = "MonedasToolStripMenuItem"
        Me.MonedasToolStripMenuItem.Size = New System.Drawing.Size(273, 22)
        Me.MonedasToolStripMenuItem.Text = "Monedas"
        '
        'CotizaciónDeMonedasToolStripMenuItem1
        '
        Me.CotizaciónDeMonedasToolStripMenuItem1.Name = "CotizaciónDeMonedasToolStripMenuItem1"
        Me.CotizaciónDeMonedasToolStripMenuItem1.Size = New System.Drawing.Size(273, 22)
        Me.CotizaciónDeMonedasToolStripMenuItem1.Text = "Cotización de Monedas"
        '
        'MovimientosToolStripMenuItem
        '
        Me.MovimientosToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FacturasAPagarToolStripMenuItem, Me.OrdenDePagoToolStripMenuItem, Me.ToolStripMenuItem10, Me.PlanillaToolStripMenuItem, Me.PagosToolStripMenuItem, Me.AplicarPagosEnAvanceToolStripMenuItem, Me.PagosAutomaticosToolStripMenuItem, Me.ToolStripSeparator4, Me.RetencionToolStripMenuItem, Me.RetencionToolStripMenuItem1, Me.GeneracionMasivaTesakaToolStripMenuItem})
        Me.MovimientosToolStripMenuItem.Name = "MovimientosToolStripMenuItem"
        Me.MovimientosToolStripMenuItem.Size = New System.Drawing.Size(89, 45)
        Me.MovimientosToolStripMenuItem.Text = "&Movimientos"
        '
        'FacturasAPagarToolStripMenuItem
        '
        Me.FacturasAPagarToolStripMenuItem.Name = "FacturasAPagarToolStripMenuItem"
        Me.FacturasAPagarToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.FacturasAPagarToolStripMenuItem.Text = "Facturas a Pagar"
        '
        'OrdenDePagoToolStripMenuItem
        '
        Me.OrdenDePagoToolStripMenuItem.Name = "OrdenDePagoToolStripMenuItem"
        Me.OrdenDePagoToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.OrdenDePagoToolStripMenuItem.Text = "Orden de Pago"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(208, 6)
        '
        'PlanillaToolStripMenuItem
        '
        Me.PlanillaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CargaDePlanillaToolStripMenuItem, Me.ConsultaDePlanillaToolStripMenuItem, Me.ToolStripSeparator13, Me.PagoDePlanillaToolStripMenuItem})
        Me.PlanillaToolStripMenuItem.Name = "PlanillaToolStripMenuItem"
        Me.PlanillaToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.PlanillaToolStripMenuItem.Text = "Planilla"
        '
        'CargaDePlanillaToolStripMenuItem
        '
        Me.CargaDePlanillaToolStripMenuItem.Name = "CargaDePlanillaToolStripMenuItem"
        Me.CargaDePlanillaToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.CargaDePlanillaToolStripMenuItem.Text = "Carga de Planilla"
        '
        'ConsultaDePlanillaToolStripMenuItem
        '
        Me.ConsultaDePlanillaToolStripMenuItem.Name = "ConsultaDePlanillaToolStripMenuItem"
        Me.ConsultaDePlanillaToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ConsultaDePlanillaToolStripMenuItem.Text = "Consulta de Planilla"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(177, 6)
        '
        'PagoDePlanillaToolStripMenuItem
        '
        Me.PagoDePlanillaToolStripMenuItem.Name = "PagoDePlanillaToolStripMenuItem"
        Me.PagoDePlanillaToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.PagoDePlanillaToolStripMenuItem.Text = "Pago de Planilla"
        '
        'PagosToolStripMenuItem
        '
        Me.PagosToolStripMenuItem.Name = "PagosToolStripMenuItem"
        Me.PagosToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.PagosToolStripMenuItem.Text = "Pagos"
        '
        'AplicarPagosEnAvanceToolStripMenuItem
        '
        Me.AplicarPagosEnAvanceToolStripMenuItem.Name = "AplicarPagosEnAvanceToolStripMenuItem"
        Me.AplicarPagosEnAvanceToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.AplicarPagosEnAvanceToolStripMenuItem.Text = "Aplicar Pagos en Avance"
        '
        'PagosAutomaticosToolStripMenuItem
        '
        Me.PagosAutomaticosToolStripMenuItem.Name = "PagosAutomaticosToolStripMenuItem"
        Me.PagosAutomaticosToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.PagosAutomaticosToolStripMenuItem.Text = "Pagos Automaticos"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(208, 6)
        '
        'RetencionToolStripMenuItem
        '
        Me.RetencionToolStripMenuItem.Name = "RetencionToolStripMenuItem"
        Me.RetencionToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.RetencionToolStripMenuItem.Text = "Retencion"
        '
        'RetencionToolStripMenuItem1
        '
        Me.RetencionToolStripMenuItem1.Name = "RetencionToolStripMenuItem1"
        Me.RetencionToolStripMenuItem1.Size = New System.Drawing.Size(211, 22)
        Me.RetencionToolStripMenuItem1.Text = "Retencion"
        '
        'GeneracionMasivaTesakaToolStripMenuItem
        '
        Me.GeneracionMasivaTesakaToolStripMenuItem.Name = "GeneracionMasivaTesakaToolStripMenuItem"
        Me.GeneracionMasivaTesakaToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.GeneracionMasivaTesakaToolStripMenuItem.Text = "Generacion Masiva Tesaka"
        '
        'ProcesosToolStripMenuItem
        '
        Me.ProcesosToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RangoDeComprobantesToolStripMenuItem})
        Me.ProcesosToolStripMenuItem.Name = "ProcesosToolStripMenuItem"
        Me.ProcesosToolStripMenuItem.Size = New System.Drawing.Size(66, 45)
        Me.ProcesosToolStripMenuItem.Text = "&Procesos"
        '
        'RangoDeComprobantesToolStripMenuItem
        '
        Me.RangoDeComprobantesToolStripMenuItem.Name = "RangoDeComprobantesToolStripMenuItem"
        Me.RangoDeComprobantesToolStripMenuItem.Size = New System.Drawing.Size(206, 22)
        Me.RangoDeComprobantesToolStripMenuItem.Text = "Rango de Comprobantes"
        '
        'InformesToolStripMenuItem
        '
        Me.InformesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ListadosToolStripMenuItem, Me.ToolStripSeparator5, Me.FacturasToolStripMenuItem, Me.RetencionToolStripMenuItem2, Me.ToolStripSeparator6, Me.OrdenDePagoToolStripMenuItem1, Me.PagosToolStripMenuItem1, Me.ToolStripSeparator7, Me.ChequesToolStripMenuItem, Me.ToolStripSeparator8, Me.ExtractoDeCuentasToolStripMenuItem})
        Me.InformesToolStripMenuItem.Name = "InformesToolStripMenuItem"
        Me.InformesToolStripMenuItem.Size = New System.Drawing.Size(66, 45)
        Me.InformesToolStripMenuItem.Text = "&Informes"
        '
        'ListadosToolStripMenuItem
        '
        Me.ListadosToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CotizaciónDeMonedasToolStripMenuItem, Me.ProveedoresToolStripMenuItem2, Me.ToolStripSeparator9})
        Me.ListadosToolStripMenuItem.Name = "ListadosToolStripMenuItem"
        Me.ListadosToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.ListadosToolStripMenuItem.Text = "Listados"
        '
        'CotizaciónDeMonedasToolStripMenuItem
        '
        Me.CotizaciónDeMonedasToolStripMenuItem.Name = "CotizaciónDeMonedasToolStripMenuItem"
        Me.CotizaciónDeMonedasToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.CotizaciónDeMonedasToolStripMenuItem.Text = "Cotización de Monedas"
        '
        'ProveedoresToolStripMenuItem2
        '
        Me.ProveedoresToolStripMenuItem2.Name = "ProveedoresToolStripMenuItem2"
        Me.ProveedoresToolStripMenuItem2.Size = New System.Drawing.Size(198, 22)
        Me.ProveedoresToolStripMenuItem2.Text = "Proveedores"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(195, 6)
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(176, 6)
        '
        'FacturasToolStripMenuItem
        '
        Me.FacturasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ResumenPorFechaToolStripMenuItem, Me.ResumenIVAToolStripMenuItem, Me.ResumenPorTipoDeGastoToolStripMenuItem, Me.ControlDeFormaDePagoToolStripMenuItem, Me.ResumenDeGastosPorCajaToolStripMenuItem, Me.ToolStripSeparator10, Me.APagarPorFechaToolStripMenuItem, Me.AntiguedadDeSaldosToolStripMenuItem, Me.PendienteDePagoToolStripMenuItem})
        Me.FacturasToolStripMenuItem.Name = "FacturasToolStripMenuItem"
        Me.FacturasToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.FacturasToolStripMenuItem.Text = "Facturas"
        '
        'ResumenPorFechaToolStripMenuItem
        '
        Me.ResumenPorFechaToolStripMenuItem.Name = "ResumenPorFechaToolStripMenuItem"
        Me.ResumenPorFechaToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.ResumenPorFechaToolStripMenuItem.Text = "Resumen por Fecha"
        '
        'ResumenIVAToolStripMenuItem
        '
        Me.ResumenIVAToolStripMenuItem.Name = "ResumenIVAToolStripMenuItem"
        Me.ResumenIVAToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.ResumenIVAToolStripMenuItem.Text = "Resumen de IVA"
        '
        'ResumenPorTipoDeGastoToolStripMenuItem
        '
        Me.ResumenPorTipoDeGastoToolStripMenuItem.Name = "ResumenPorTipoDeGastoToolStripMenuItem"
        Me.ResumenPorTipoDeGastoToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.ResumenPorTipoDeGastoToolStripMenuItem.Text = "Resumen por Tipo de Gasto"
        '
        'ControlDeFormaDePagoToolStripMenuItem
        '
        Me.ControlDeFormaDePagoToolStripMenuItem.Name = "ControlDeFormaDePagoToolStripMenuItem"
        Me.ControlDeFormaDePagoToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.ControlDeFormaDePagoToolStripMenuItem.Text = "Control de Forma de Pago"
        '
        'ResumenDeGastosPorCajaToolStripMenuItem
        '
        Me.ResumenDeGastosPorCajaToolStripMenuItem.Name = "ResumenDeGastosPorCajaToolStripMenuItem"
        Me.ResumenDeGastosPorCajaToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.ResumenDeGastosPorCajaToolStripMenuItem.Text = "Resumen de Gastos por Caja"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(221, 6)
        '
        'APagarPorFechaToolStripMenuItem
        '
        Me.APagarPorFechaToolStripMenuItem.Name = "APagarPorFechaToolStripMenuItem"
        Me.APagarPorFechaToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.APagarPorFechaToolStripMenuItem.Text = "A pagar por Fecha"
        '
        'AntiguedadDeSaldosToolStripMenuItem
        '
        Me.AntiguedadDeSaldosToolStripMenuItem.Name = "AntiguedadDeSaldosToolStripMenuItem"
        Me.AntiguedadDeSaldosToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.AntiguedadDeSaldosToolStripMenuItem.Text = "Antiguedad de Saldos"
        '
        'PendienteDePagoToolStripMenuItem
        '
        Me.PendienteDePagoToolStripMenuItem.Name = "PendienteDePagoToolStripMenuItem"
        Me.PendienteDePagoToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.PendienteDePagoToolStripMenuItem.Text = "Pendiente de Pago"
        '
        'RetencionToolStripMenuItem2
        '
        Me.RetencionToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PorFechaToolStripMenuItem1})
        Me.RetencionToolStripMenuItem2.Name = "RetencionToolStripMenuItem2"
        Me.RetencionToolStripMenuItem2.Size = New System.Drawing.Size(179, 22)
        Me.RetencionToolStripMenuItem2.Text = "Retencion"
        '
        'PorFechaToolStripMenuItem1
        '
        Me.PorFechaToolStripMenuItem1.Name = "PorFechaToolStripMenuItem1"
        Me.PorFechaToolStripMenuItem1.Size = New System.Drawing.Size(126, 22)
        Me.PorFechaToolStripMenuItem1.Text = "Por Fecha"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(176, 6)
        '
        'OrdenDePagoToolStripMenuItem1
        '
        Me.OrdenDePagoToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PorProveedorToolStripMenuItem, Me.PorChequeToolStripMenuItem, Me.PendientesDePagoToolStripMenuItem})
        Me.OrdenDePagoToolStripMenuItem1.Name = "OrdenDePagoToolStripMenuItem1"
        Me.OrdenDePagoToolStripMenuItem1.Size = New System.Drawing.Size(179, 22)
        Me.OrdenDePagoToolStripMenuItem1.Text = "Orden de Pago"
        '
        'PorProveedorToolStripMenuItem
        '
        Me.PorProveedorToolStripMenuItem.Name = "PorProveedorToolStripMenuItem"
        Me.PorProveedorToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.PorProveedorToolStripMenuItem.Text = "Por Proveedor"
        '
        'PorChequeToolStripMenuItem
        '
        Me.PorChequeToolStripMenuItem.Name = "PorChequeToolStripMenuItem"
        Me.PorChequeToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.PorChequeToolStripMenuItem.Text = "Por Cheque"
        '
        'PendientesDePagoToolStripMenuItem
        '
        Me.PendientesDePagoToolStripMenuItem.Name = "PendientesDePagoToolStripMenuItem"
        Me.PendientesDePagoToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.PendientesDePagoToolStripMenuItem.Text = "Pendientes de Pago"
        '
        'PagosToolStripMenuItem1
        '
        Me.PagosToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ResumenPorFechaToolStripMenuItem1, Me.PorFormaDePagoToolStripMenuItem, Me.NotaDeCreditoToolStripMenuItem, Me.ToolStripSeparator11, Me.AcumuladoDeComprasYPagosToolStripMenuItem, Me.AnticiposPendientesDeAplicaciónToolStripMenuItem, Me.ToolStripSeparator12, Me.DiferenciaDeCambioToolStripMenuItem, Me.RendicionDePagosToolStripMenuItem})
        Me.PagosToolStripMenuItem1.Name = "PagosToolStripMenuItem1"
        Me.PagosToolStripMenuItem1.Size = New System.Drawing.Size(179, 22)
        Me.PagosToolStripMenuItem1.Text = "Pagos"
        '
        'ResumenPorFechaToolStripMenuItem1
        '
        Me.ResumenPorFechaToolStripMenuItem1.Name = "ResumenPorFechaToolStripMenuItem1"
        Me.ResumenPorFechaToolStripMenuItem1.Size = New System.Drawing.Size(260, 22)
        Me.ResumenPorFechaToolStripMenuItem1.Text = "Resumen por Fecha"
        '
        'PorFormaDePagoToolStripMenuItem
        '
        Me.PorFormaDePagoToolStripMenuItem.Name = "PorFormaDePagoToolStripMenuItem"
        Me.PorFormaDePagoToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.PorFormaDePagoToolStripMenuItem.Text = "Por Forma de Pago"
        '
        'NotaDeCreditoToolStripMenuItem
        '
        Me.NotaDeCreditoToolStripMenuItem.Name = "NotaDeCreditoToolStripMenuItem"
        Me.NotaDeCreditoToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.NotaDeCreditoToolStripMenuItem.Text = "Nota de Credito"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(257, 6)
        '
        'AcumuladoDeComprasYPagosToolStripMenuItem
        '
        Me.AcumuladoDeComprasYPagosToolStripMenuItem.Name = "AcumuladoDeComprasYPagosToolStripMenuItem"
        Me.AcumuladoDeComprasYPagosToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.AcumuladoDeComprasYPagosToolStripMenuItem.Text = "Acumulado de Compras y Pagos"
        '
        'AnticiposPendientesDeAplicaciónToolStripMenuItem
        '
        Me.AnticiposPendientesDeAplicaciónToolStripMenuItem.Name = "AnticiposPendientesDeAplicaciónToolStripMenuItem"
        Me.AnticiposPendientesDeAplicaciónToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.AnticiposPendientesDeAplicaciónToolStripMenuItem.Text = "Anticipos pendientes de Aplicación"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(257, 6)
        '
        'DiferenciaDeCambioToolStripMenuItem
        '
        Me.DiferenciaDeCambioToolStripMenuItem.Name = "DiferenciaDeCambioToolStripMenuItem"
        Me.DiferenciaDeCambioToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.DiferenciaDeCambioToolStripMenuItem.Text = "Diferencia de Cambio"
        '
        'RendicionDePagosToolStripMenuItem
        '
        Me.RendicionDePagosToolStripMenuItem.Name = "RendicionDePagosToolStripMenuItem"
        Me.RendicionDePagosToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.RendicionDePagosToolStripMenuItem.Text = "Rendicion de Pagos"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(176, 6)
        '
        'ChequesToolStripMenuItem
        '
        Me.ChequesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PorFechaToolStripMenuItem})
        Me.ChequesToolStripMenuItem.Name = "ChequesToolStripMenuItem"
        Me.ChequesToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.ChequesToolStripMenuItem.Text = "Cheques"
        '
        'PorFechaToolStripMenuItem
        '
        Me.PorFechaToolStripMenuItem.Name = "PorFechaToolStripMenuItem"
        Me.PorFechaToolStripMenuItem.Size = New System.Drawing.Size(126, 22)
        Me.PorFechaToolStripMenuItem.Text = "Por Fecha"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(176, 6)
        '
        'ExtractoDeCuentasToolStripMenuItem
        '
        Me.ExtractoDeCuentasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PorProveedorToolStripMenuItem1, Me.ResumenPorProveedorToolStripMenuItem})
        Me.ExtractoDeCuentasToolStripMenuItem.Name = "ExtractoDeCuentasToolStripMenuItem"
        Me.ExtractoDeCuentasToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.ExtractoDeCuentasToolStripMenuItem.Text = "Extracto de Cuentas"
        '
        'PorProveedorToolStripMenuItem1
        '
        Me.PorProveedorToolStripMenuItem1.Name = "PorProveedorToolStripMenuItem1"
        Me.PorProveedorToolStripMenuItem1.Size = New System.Drawing.Size(201, 22)
        Me.PorProveedorToolStripMenuItem1.Text = "Por Proveedor"
        '
        'ResumenPorProveedorToolStripMenuItem
        '
        Me.ResumenPorProveedorToolStripMenuItem.Name = "ResumenPorProveedorToolStripMenuItem"
        Me.ResumenPorProveedorToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.ResumenPorProveedorToolStripMenuItem.Text = "Resumen por Proveedor"
        '
        'VentanaToolStripMenuItem
        '
        Me.VentanaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CascadaToolStripMenuItem, Me.MosaicoHorizontalToolStripMenuItem, Me.MosaicoVerticalToolStripMenuItem, Me.CerrarTodoToolStripMenuItem})
        Me.VentanaToolStripMenuItem.Name = "VentanaToolStripMenuItem"
        Me.VentanaToolStripMenuItem.Size = New System.Drawing.Size(61, 45)
        Me.VentanaToolStripMenuItem.Text = "&Ventana"
        '
        'CascadaToolStripMenuItem
        '
        Me.CascadaToolStripMenuItem.Name = "CascadaToolStripMenuItem"
        Me.CascadaToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CascadaToolStripMenuItem.Text = "Cascada"
        '
        'MosaicoHorizontalToolStripMenuItem
        '
        Me.MosaicoHorizontalToolStripMenuItem.Name = "MosaicoHorizontalToolStripMenuItem"
        Me.MosaicoHorizontalToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.MosaicoHorizontalToolStripMenuItem.Text = "Mosaico Horizontal"
        '
        'MosaicoVerticalToolStripMenuItem
        '
        Me.MosaicoVerticalToolStripMenuItem.Name = "MosaicoVerticalToolStripMenuItem"
        Me.MosaicoVerticalToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.MosaicoVerticalToolStripMenuItem.Text = "Mosaico Vertical"
        '
        'CerrarTodoToolStripMenuItem
        '
        Me.CerrarTodoToolStripMenuItem.Name = "CerrarTodoToolStripMenuItem"
        Me.CerrarTodoToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CerrarTodoToolStripMenuItem.Text = "Cerrar Todos"
        '
        'AyudaToolStripMenuItem
        '
        Me.AyudaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ElriVoToolStripMenuItem, Me.ContenidoToolStripMenuItem, Me.AcercaDeToolStripMenuItem})
        Me.AyudaToolStripMenuItem.Name = "AyudaToolStripMenuItem"
        Me.AyudaToolStripMenuItem.Size = New System.Drawing.Size(53, 45)
        Me.AyudaToolStripMenuItem.Text = "Ayuda"
        '
        'ElriVoToolStripMenuItem
        '
        Me.ElriVoToolStripMenuItem.Name = "ElriVoToolStripMenuItem"
        Me.ElriVoToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.ElriVoToolStripMenuItem.Text = "ElriVo®"
        '
        'ContenidoToolStripMenuItem
        '
        Me.ContenidoToolStripMenuItem.Name = "ContenidoToolStripMenuItem"
        Me.ContenidoToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.ContenidoToolStripMenuItem.Text = "Contenido"
        '
        'AcercaDeToolStripMenuItem
        '
        Me.AcercaDeToolStripMenuItem.Name = "AcercaDeToolStripMenuItem"
        Me.AcercaDeToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.AcercaDeToolStripMenuItem.Text = "Acerca de..."
        '
        'MDIProveedores
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1370, 680)
        Me.Controls.Add(Me.tlpMenu)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.WinPopup1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MinimumSize = New System.Drawing.Size(800, 0)
        Me.Name = "MDIProveedores"
        Me.Padding = New System.Windows.Forms.Padding(0, 40, 0, 0)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel2.ResumeLayout(False)
        Me.tlpMenu.ResumeLayout(False)
        Me.tlpMenu.PerformLayout()
        Me.msMenuPrincipal.ResumeLayout(False)
        Me.msMenuPrincipal.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
