Partial Class MDIPROVEEDORES2
    Inherits MetroFramework.Forms.MetroForm
#Region "Código generado por el Diseñador de Windows Forms "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIPROVEEDORES2))
        Me.MenuLateral = New System.Windows.Forms.MenuStrip()
        Me.ArchivosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProveedoresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TablasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BancosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GeografíaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PaísToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DepartamentoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CiudadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZonaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SucursalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConceptosDeNotasDeCréditoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IvaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResponsableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResponsableDeOrdenCompraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LugarDeOrigenDeOrdenDeCompraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TipoDeComprobanteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TipoDeFormaDePagoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TipoDeTarjetaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TipoDeRetenciónToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TipoDeGastosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MonedasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CotizaciónDeMonedasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MovimientosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FacturasAPagarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrdenDePagoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlanillaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CargaDePlanillaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConsultaDePlanillaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PagoDePlanillaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PagosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PagosPorOrdenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AplicarPagosEnAvanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PagosAutomáticosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RetenciónToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RetencionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RetenciónTesakaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.GenerarMasivaDeRetencionesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GeneracionMasivaTesakaTXTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProcesosMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RangoDeComprobanteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InformesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListadosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CotizaciónDeMonedasToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProveedoresToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FacturasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResumenPorFechaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResumenDeIvaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ControlDeFormaDePagoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResumenPorTipoDeGastoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResumenDeGastosPorCajaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.APagarPorFechaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AntiguedadDeSaldosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PendientesDePagoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FacturasACréditoDeProveedoresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RetenciónToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorFechaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrdenDePagoToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorProveedorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorChequeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PendientesDePagoToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PagosToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResumenPorFechaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorFormaDePagoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NotaDeCréditoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AcumuladoDeComprasYPagosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnticiposPendientesDeAplicaciónToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DiferenciaDeCambioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RendiciónDePagosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChequesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorFechaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExtractoDeCuentasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PorProveedorToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResumenPorProveedorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfiguracionMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfiguracionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SistemaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProveedoresToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SucursalTimbradoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CajaTimbradoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MadreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MódulosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CambiarDeEmpresaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Logo = New System.Windows.Forms.ToolStripMenuItem()
        Me.Elrivo = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.MetroLabel1 = New MetroFramework.Controls.MetroLabel()
        Me.MetroLink1 = New MetroFramework.Controls.MetroLink()
        Me.MetroLink2 = New MetroFramework.Controls.MetroLink()
        Me.MetroLink4 = New MetroFramework.Controls.MetroLink()
        Me.MenuLateral.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuLateral
        '
        Me.MenuLateral.AutoSize = False
        Me.MenuLateral.BackColor = System.Drawing.Color.Transparent
        Me.MenuLateral.BackgroundImage = CType(resources.GetObject("MenuLateral.BackgroundImage"), System.Drawing.Image)
        Me.MenuLateral.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MenuLateral.Dock = System.Windows.Forms.DockStyle.Left
        Me.MenuLateral.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.MenuLateral.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.MenuLateral.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ArchivosMenuItem, Me.MovimientosMenuItem, Me.ProcesosMenuItem, Me.InformesMenuItem, Me.ConfiguracionMenuItem, Me.Logo})
        Me.MenuLateral.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.MenuLateral.Location = New System.Drawing.Point(0, 60)
        Me.MenuLateral.Name = "MenuLateral"
        Me.MenuLateral.Padding = New System.Windows.Forms.Padding(3, 2, 0, 0)
        Me.MenuLateral.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.MenuLateral.Size = New System.Drawing.Size(215, 503)
        Me.MenuLateral.TabIndex = 22
        Me.MenuLateral.Text = "MenuStrip1"
        '
        'ArchivosMenuItem
        '
        Me.ArchivosMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProveedoresToolStripMenuItem, Me.TablasToolStripMenuItem})
        Me.ArchivosMenuItem.Name = "ArchivosMenuItem"
        Me.ArchivosMenuItem.Padding = New System.Windows.Forms.Padding(0, 15, 0, 15)
        Me.ArchivosMenuItem.Size = New System.Drawing.Size(211, 51)
        Me.ArchivosMenuItem.Text = "Archivos"
        '
        'ProveedoresToolStripMenuItem
        '
        Me.ProveedoresToolStripMenuItem.Name = "ProveedoresToolStripMenuItem"
        Me.ProveedoresToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.ProveedoresToolStripMenuItem.Text = "Proveedores"
        '
        'TablasToolStripMenuItem
        '
        Me.TablasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BancosToolStripMenuItem, Me.GeografíaToolStripMenuItem, Me.ConceptosDeNotasDeCréditoToolStripMenuItem, Me.IvaToolStripMenuItem, Me.ResponsableToolStripMenuItem, Me.ResponsableDeOrdenCompraToolStripMenuItem, Me.LugarDeOrigenDeOrdenDeCompraToolStripMenuItem, Me.TipoDeComprobanteToolStripMenuItem, Me.TipoDeFormaDePagoToolStripMenuItem, Me.TipoDeTarjetaToolStripMenuItem, Me.TipoDeRetenciónToolStripMenuItem, Me.TipoDeGastosToolStripMenuItem, Me.MonedasToolStripMenuItem, Me.CotizaciónDeMonedasToolStripMenuItem})
        Me.TablasToolStripMenuItem.Name = "TablasToolStripMenuItem"
        Me.TablasToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.TablasToolStripMenuItem.Text = "Tablas"
        '
        'BancosToolStripMenuItem
        '
        Me.BancosToolStripMenuItem.Name = "BancosToolStripMenuItem"
        Me.BancosToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.BancosToolStripMenuItem.Text = "Bancos"
        '
        'GeografíaToolStripMenuItem
        '
        Me.GeografíaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PaísToolStripMenuItem, Me.DepartamentoToolStripMenuItem, Me.CiudadToolStripMenuItem, Me.ZonaToolStripMenuItem, Me.SucursalToolStripMenuItem})
        Me.GeografíaToolStripMenuItem.Name = "GeografíaToolStripMenuItem"
        Me.GeografíaToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.GeografíaToolStripMenuItem.Text = "Geografía"
        '
        'PaísToolStripMenuItem
        '
        Me.PaísToolStripMenuItem.Name = "PaísToolStripMenuItem"
        Me.PaísToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.PaísToolStripMenuItem.Text = "País"
        '
        'DepartamentoToolStripMenuItem
        '
        Me.DepartamentoToolStripMenuItem.Name = "DepartamentoToolStripMenuItem"
        Me.DepartamentoToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.DepartamentoToolStripMenuItem.Text = "Departamento"
        '
        'CiudadToolStripMenuItem
        '
        Me.CiudadToolStripMenuItem.Name = "CiudadToolStripMenuItem"
        Me.CiudadToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.CiudadToolStripMenuItem.Text = "Ciudad"
        '
        'ZonaToolStripMenuItem
        '
        Me.ZonaToolStripMenuItem.Name = "ZonaToolStripMenuItem"
        Me.ZonaToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.ZonaToolStripMenuItem.Text = "Zona"
        '
        'SucursalToolStripMenuItem
        '
        Me.SucursalToolStripMenuItem.Name = "SucursalToolStripMenuItem"
        Me.SucursalToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.SucursalToolStripMenuItem.Text = "Sucursal"
        '
        'ConceptosDeNotasDeCréditoToolStripMenuItem
        '
        Me.ConceptosDeNotasDeCréditoToolStripMenuItem.Name = "ConceptosDeNotasDeCréditoToolStripMenuItem"
        Me.ConceptosDeNotasDeCréditoToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.ConceptosDeNotasDeCréditoToolStripMenuItem.Text = "Conceptos de Notas de Crédito"
        '
        'IvaToolStripMenuItem
        '
        Me.IvaToolStripMenuItem.Name = "IvaToolStripMenuItem"
        Me.IvaToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.IvaToolStripMenuItem.Text = "Iva"
        '
        'ResponsableToolStripMenuItem
        '
        Me.ResponsableToolStripMenuItem.Name = "ResponsableToolStripMenuItem"
        Me.ResponsableToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.ResponsableToolStripMenuItem.Text = "Responsable"
        '
        'ResponsableDeOrdenCompraToolStripMenuItem
        '
        Me.ResponsableDeOrdenCompraToolStripMenuItem.Name = "ResponsableDeOrdenCompraToolStripMenuItem"
        Me.ResponsableDeOrdenCompraToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.ResponsableDeOrdenCompraToolStripMenuItem.Text = "Responsable de Orden Compra"
        '
        'LugarDeOrigenDeOrdenDeCompraToolStripMenuItem
        '
        Me.LugarDeOrigenDeOrdenDeCompraToolStripMenuItem.Name = "LugarDeOrigenDeOrdenDeCompraToolStripMenuItem"
        Me.LugarDeOrigenDeOrdenDeCompraToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.LugarDeOrigenDeOrdenDeCompraToolStripMenuItem.Text = "Lugar de Origen de Orden De Compra"
        '
        'TipoDeComprobanteToolStripMenuItem
        '
        Me.TipoDeComprobanteToolStripMenuItem.Name = "TipoDeComprobanteToolStripMenuItem"
        Me.TipoDeComprobanteToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.TipoDeComprobanteToolStripMenuItem.Text = "Tipo de Comprobante"
        '
        'TipoDeFormaDePagoToolStripMenuItem
        '
        Me.TipoDeFormaDePagoToolStripMenuItem.Name = "TipoDeFormaDePagoToolStripMenuItem"
        Me.TipoDeFormaDePagoToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.TipoDeFormaDePagoToolStripMenuItem.Text = "Tipo de Forma de Pago"
        '
        'TipoDeTarjetaToolStripMenuItem
        '
        Me.TipoDeTarjetaToolStripMenuItem.Name = "TipoDeTarjetaToolStripMenuItem"
        Me.TipoDeTarjetaToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.TipoDeTarjetaToolStripMenuItem.Text = "Tipo de Tarjeta"
        '
        'TipoDeRetenciónToolStripMenuItem
        '
        Me.TipoDeRetenciónToolStripMenuItem.Name = "TipoDeRetenciónToolStripMenuItem"
        Me.TipoDeRetenciónToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.TipoDeRetenciónToolStripMenuItem.Text = "Tipo de Retención"
        '
        'TipoDeGastosToolStripMenuItem
        '
        Me.TipoDeGastosToolStripMenuItem.Name = "TipoDeGastosToolStripMenuItem"
        Me.TipoDeGastosToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.TipoDeGastosToolStripMenuItem.Text = "Tipo de Gastos"
        '
        'MonedasToolStripMenuItem
        '
        Me.MonedasToolStripMenuItem.Name = "MonedasToolStripMenuItem"
        Me.MonedasToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.MonedasToolStripMenuItem.Text = "Monedas"
        '
        'CotizaciónDeMonedasToolStripMenuItem
        '
        Me.CotizaciónDeMonedasToolStripMenuItem.Name = "CotizaciónDeMonedasToolStripMenuItem"
        Me.CotizaciónDeMonedasToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.CotizaciónDeMonedasToolStripMenuItem.Text = "Cotización de Monedas"
        '
        'MovimientosMenuItem
        '
        Me.MovimientosMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FacturasAPagarToolStripMenuItem, Me.OrdenDePagoToolStripMenuItem, Me.PlanillaToolStripMenuItem, Me.PagosToolStripMenuItem, Me.PagosPorOrdenToolStripMenuItem, Me.AplicarPagosEnAvanceToolStripMenuItem, Me.PagosAutomáticosToolStripMenuItem, Me.RetenciónToolStripMenuItem, Me.RetencionToolStripMenuItem})
        Me.MovimientosMenuItem.Name = "MovimientosMenuItem"
        Me.MovimientosMenuItem.Padding = New System.Windows.Forms.Padding(0, 15, 0, 15)
        Me.MovimientosMenuItem.Size = New System.Drawing.Size(211, 51)
        Me.MovimientosMenuItem.Text = "Movimientos"
        '
        'FacturasAPagarToolStripMenuItem
        '
        Me.FacturasAPagarToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.FacturasAPagarToolStripMenuItem.Name = "FacturasAPagarToolStripMenuItem"
        Me.FacturasAPagarToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.FacturasAPagarToolStripMenuItem.Text = "Facturas a Pagar"
        '
        'OrdenDePagoToolStripMenuItem
        '
        Me.OrdenDePagoToolStripMenuItem.Name = "OrdenDePagoToolStripMenuItem"
        Me.OrdenDePagoToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.OrdenDePagoToolStripMenuItem.Text = "Orden de Pago"
        '
        'PlanillaToolStripMenuItem
        '
        Me.PlanillaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CargaDePlanillaToolStripMenuItem, Me.ConsultaDePlanillaToolStripMenuItem, Me.PagoDePlanillaToolStripMenuItem})
        Me.PlanillaToolStripMenuItem.Name = "PlanillaToolStripMenuItem"
        Me.PlanillaToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.PlanillaToolStripMenuItem.Text = "Planilla"
        Me.PlanillaToolStripMenuItem.Visible = False
        '
        'CargaDePlanillaToolStripMenuItem
        '
        Me.CargaDePlanillaToolStripMenuItem.Name = "CargaDePlanillaToolStripMenuItem"
        Me.CargaDePlanillaToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.CargaDePlanillaToolStripMenuItem.Text = "Carga de Planilla"
        '
        'ConsultaDePlanillaToolStripMenuItem
        '
        Me.ConsultaDePlanillaToolStripMenuItem.Name = "ConsultaDePlanillaToolStripMenuItem"
        Me.ConsultaDePlanillaToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.ConsultaDePlanillaToolStripMenuItem.Text = "Consulta de Planilla"
        '
        'PagoDePlanillaToolStripMenuItem
        '
        Me.PagoDePlanillaToolStripMenuItem.Name = "PagoDePlanillaToolStripMenuItem"
        Me.PagoDePlanillaToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.PagoDePlanillaToolStripMenuItem.Text = "Pago de Planilla"
        '
        'PagosToolStripMenuItem
        '
        Me.PagosToolStripMenuItem.Name = "PagosToolStripMenuItem"
        Me.PagosToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.PagosToolStripMenuItem.Text = "Pagos"
        '
        'PagosPorOrdenToolStripMenuItem
        '
        Me.PagosPorOrdenToolStripMenuItem.Name = "PagosPorOrdenToolStripMenuItem"
        Me.PagosPorOrdenToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.PagosPorOrdenToolStripMenuItem.Text = "Pagos por Orden"
        '
        'AplicarPagosEnAvanceToolStripMenuItem
        '
        Me.AplicarPagosEnAvanceToolStripMenuItem.Name = "AplicarPagosEnAvanceToolStripMenuItem"
        Me.AplicarPagosEnAvanceToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.AplicarPagosEnAvanceToolStripMenuItem.Text = "Aplicar Pagos en Avance"
        '
        'PagosAutomáticosToolStripMenuItem
        '
        Me.PagosAutomáticosToolStripMenuItem.Name = "PagosAutomáticosToolStripMenuItem"
        Me.PagosAutomáticosToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.PagosAutomáticosToolStripMenuItem.Text = "Pagos Automáticos"
        Me.PagosAutomáticosToolStripMenuItem.Visible = False
        '
        'RetenciónToolStripMenuItem
        '
        Me.RetenciónToolStripMenuItem.Name = "RetenciónToolStripMenuItem"
        Me.RetenciónToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.RetenciónToolStripMenuItem.Text = "Retención"
        Me.RetenciónToolStripMenuItem.Visible = False
        '
        'RetencionToolStripMenuItem
        '
        Me.RetencionToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RetenciónTesakaToolStripMenuItem1, Me.GenerarMasivaDeRetencionesToolStripMenuItem, Me.GeneracionMasivaTesakaTXTToolStripMenuItem})
        Me.RetencionToolStripMenuItem.Name = "RetencionToolStripMenuItem"
        Me.RetencionToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.RetencionToolStripMenuItem.Text = "Retencion"
        '
        'RetenciónTesakaToolStripMenuItem1
        '
        Me.RetenciónTesakaToolStripMenuItem1.Name = "RetenciónTesakaToolStripMenuItem1"
        Me.RetenciónTesakaToolStripMenuItem1.Size = New System.Drawing.Size(251, 22)
        Me.RetenciónTesakaToolStripMenuItem1.Text = "Retención Tesaka"
        '
        'GenerarMasivaDeRetencionesToolStripMenuItem
        '
        Me.GenerarMasivaDeRetencionesToolStripMenuItem.Name = "GenerarMasivaDeRetencionesToolStripMenuItem"
        Me.GenerarMasivaDeRetencionesToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.GenerarMasivaDeRetencionesToolStripMenuItem.Text = "Generar masiva de retenciones"
        '
        'GeneracionMasivaTesakaTXTToolStripMenuItem
        '
        Me.GeneracionMasivaTesakaTXTToolStripMenuItem.Name = "GeneracionMasivaTesakaTXTToolStripMenuItem"
        Me.GeneracionMasivaTesakaTXTToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.GeneracionMasivaTesakaTXTToolStripMenuItem.Text = "Generacion Masiva Tesaka TXT"
        '
        'ProcesosMenuItem
        '
        Me.ProcesosMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RangoDeComprobanteToolStripMenuItem})
        Me.ProcesosMenuItem.Name = "ProcesosMenuItem"
        Me.ProcesosMenuItem.Padding = New System.Windows.Forms.Padding(0, 15, 0, 15)
        Me.ProcesosMenuItem.Size = New System.Drawing.Size(211, 51)
        Me.ProcesosMenuItem.Text = "Procesos"
        '
        'RangoDeComprobanteToolStripMenuItem
        '
        Me.RangoDeComprobanteToolStripMenuItem.Name = "RangoDeComprobanteToolStripMenuItem"
        Me.RangoDeComprobanteToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.RangoDeComprobanteToolStripMenuItem.Text = "Rango de Comprobante"
        '
        'InformesMenuItem
        '
        Me.InformesMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ListadosToolStripMenuItem, Me.FacturasToolStripMenuItem, Me.RetenciónToolStripMenuItem1, Me.OrdenDePagoToolStripMenuItem1, Me.PagosToolStripMenuItem1, Me.ChequesToolStripMenuItem, Me.ExtractoDeCuentasToolStripMenuItem})
        Me.InformesMenuItem.Name = "InformesMenuItem"
        Me.InformesMenuItem.Padding = New System.Windows.Forms.Padding(0, 15, 0, 15)
        Me.InformesMenuItem.Size = New System.Drawing.Size(211, 51)
        Me.InformesMenuItem.Text = "Informes"
        '
        'ListadosToolStripMenuItem
        '
        Me.ListadosToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CotizaciónDeMonedasToolStripMenuItem1, Me.ProveedoresToolStripMenuItem1})
        Me.ListadosToolStripMenuItem.Name = "ListadosToolStripMenuItem"
        Me.ListadosToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.ListadosToolStripMenuItem.Text = "Listados"
        '
        'CotizaciónDeMonedasToolStripMenuItem1
        '
        Me.CotizaciónDeMonedasToolStripMenuItem1.Name = "CotizaciónDeMonedasToolStripMenuItem1"
        Me.CotizaciónDeMonedasToolStripMenuItem1.Size = New System.Drawing.Size(209, 22)
        Me.CotizaciónDeMonedasToolStripMenuItem1.Text = "Cotización de Monedas "
        '
        'ProveedoresToolStripMenuItem1
        '
        Me.ProveedoresToolStripMenuItem1.Name = "ProveedoresToolStripMenuItem1"
        Me.ProveedoresToolStripMenuItem1.Size = New System.Drawing.Size(209, 22)
        Me.ProveedoresToolStripMenuItem1.Text = "Proveedores"
        '
        'FacturasToolStripMenuItem
        '
        Me.FacturasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ResumenPorFechaToolStripMenuItem, Me.ResumenDeIvaToolStripMenuItem, Me.ControlDeFormaDePagoToolStripMenuItem, Me.ResumenPorTipoDeGastoToolStripMenuItem, Me.ResumenDeGastosPorCajaToolStripMenuItem, Me.APagarPorFechaToolStripMenuItem, Me.AntiguedadDeSaldosToolStripMenuItem, Me.PendientesDePagoToolStripMenuItem, Me.FacturasACréditoDeProveedoresToolStripMenuItem})
        Me.FacturasToolStripMenuItem.Name = "FacturasToolStripMenuItem"
        Me.FacturasToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.FacturasToolStripMenuItem.Text = "Facturas"
        '
        'ResumenPorFechaToolStripMenuItem
        '
        Me.ResumenPorFechaToolStripMenuItem.Name = "ResumenPorFechaToolStripMenuItem"
        Me.ResumenPorFechaToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.ResumenPorFechaToolStripMenuItem.Text = "Resumen por Fecha"
        '
        'ResumenDeIvaToolStripMenuItem
        '
        Me.ResumenDeIvaToolStripMenuItem.Name = "ResumenDeIvaToolStripMenuItem"
        Me.ResumenDeIvaToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.ResumenDeIvaToolStripMenuItem.Text = "Resumen de Iva"
        '
        'ControlDeFormaDePagoToolStripMenuItem
        '
        Me.ControlDeFormaDePagoToolStripMenuItem.Name = "ControlDeFormaDePagoToolStripMenuItem"
        Me.ControlDeFormaDePagoToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.ControlDeFormaDePagoToolStripMenuItem.Text = "Control de Forma de Pago"
        '
        'ResumenPorTipoDeGastoToolStripMenuItem
        '
        Me.ResumenPorTipoDeGastoToolStripMenuItem.Name = "ResumenPorTipoDeGastoToolStripMenuItem"
        Me.ResumenPorTipoDeGastoToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.ResumenPorTipoDeGastoToolStripMenuItem.Text = "Resumen por Tipo de Gasto"
        '
        'ResumenDeGastosPorCajaToolStripMenuItem
        '
        Me.ResumenDeGastosPorCajaToolStripMenuItem.Name = "ResumenDeGastosPorCajaToolStripMenuItem"
        Me.ResumenDeGastosPorCajaToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.ResumenDeGastosPorCajaToolStripMenuItem.Text = "Resumen de Gastos por Caja"
        '
        'APagarPorFechaToolStripMenuItem
        '
        Me.APagarPorFechaToolStripMenuItem.Name = "APagarPorFechaToolStripMenuItem"
        Me.APagarPorFechaToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.APagarPorFechaToolStripMenuItem.Text = "A Pagar por Fecha"
        '
        'AntiguedadDeSaldosToolStripMenuItem
        '
        Me.AntiguedadDeSaldosToolStripMenuItem.Name = "AntiguedadDeSaldosToolStripMenuItem"
        Me.AntiguedadDeSaldosToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.AntiguedadDeSaldosToolStripMenuItem.Text = "Antiguedad de Saldos"
        '
        'PendientesDePagoToolStripMenuItem
        '
        Me.PendientesDePagoToolStripMenuItem.Name = "PendientesDePagoToolStripMenuItem"
        Me.PendientesDePagoToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.PendientesDePagoToolStripMenuItem.Text = "Pendientes de Pago"
        '
        'FacturasACréditoDeProveedoresToolStripMenuItem
        '
        Me.FacturasACréditoDeProveedoresToolStripMenuItem.Name = "FacturasACréditoDeProveedoresToolStripMenuItem"
        Me.FacturasACréditoDeProveedoresToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.FacturasACréditoDeProveedoresToolStripMenuItem.Text = "Facturas a Crédito de Proveedores"
        '
        'RetenciónToolStripMenuItem1
        '
        Me.RetenciónToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PorFechaToolStripMenuItem})
        Me.RetenciónToolStripMenuItem1.Name = "RetenciónToolStripMenuItem1"
        Me.RetenciónToolStripMenuItem1.Size = New System.Drawing.Size(189, 22)
        Me.RetenciónToolStripMenuItem1.Text = "Retención"
        '
        'PorFechaToolStripMenuItem
        '
        Me.PorFechaToolStripMenuItem.Name = "PorFechaToolStripMenuItem"
        Me.PorFechaToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.PorFechaToolStripMenuItem.Text = "Por Fecha"
        '
        'OrdenDePagoToolStripMenuItem1
        '
        Me.OrdenDePagoToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PorProveedorToolStripMenuItem, Me.PorChequeToolStripMenuItem, Me.PendientesDePagoToolStripMenuItem1})
        Me.OrdenDePagoToolStripMenuItem1.Name = "OrdenDePagoToolStripMenuItem1"
        Me.OrdenDePagoToolStripMenuItem1.Size = New System.Drawing.Size(189, 22)
        Me.OrdenDePagoToolStripMenuItem1.Text = "Orden de Pago"
        '
        'PorProveedorToolStripMenuItem
        '
        Me.PorProveedorToolStripMenuItem.Name = "PorProveedorToolStripMenuItem"
        Me.PorProveedorToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.PorProveedorToolStripMenuItem.Text = "Por proveedor "
        '
        'PorChequeToolStripMenuItem
        '
        Me.PorChequeToolStripMenuItem.Name = "PorChequeToolStripMenuItem"
        Me.PorChequeToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.PorChequeToolStripMenuItem.Text = "Por Cheque"
        '
        'PendientesDePagoToolStripMenuItem1
        '
        Me.PendientesDePagoToolStripMenuItem1.Name = "PendientesDePagoToolStripMenuItem1"
        Me.PendientesDePagoToolStripMenuItem1.Size = New System.Drawing.Size(186, 22)
        Me.PendientesDePagoToolStripMenuItem1.Text = "Pendientes de Pago"
        '
        'PagosToolStripMenuItem1
        '
        Me.PagosToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ResumenPorFechaToolStripMenuItem1, Me.PorFormaDePagoToolStripMenuItem, Me.NotaDeCréditoToolStripMenuItem, Me.AcumuladoDeComprasYPagosToolStripMenuItem, Me.AnticiposPendientesDeAplicaciónToolStripMenuItem, Me.DiferenciaDeCambioToolStripMenuItem, Me.RendiciónDePagosToolStripMenuItem})
        Me.PagosToolStripMenuItem1.Name = "PagosToolStripMenuItem1"
        Me.PagosToolStripMenuItem1.Size = New System.Drawing.Size(189, 22)
        Me.PagosToolStripMenuItem1.Text = "Pagos"
        '
        'ResumenPorFechaToolStripMenuItem1
        '
        Me.ResumenPorFechaToolStripMenuItem1.Name = "ResumenPorFechaToolStripMenuItem1"
        Me.ResumenPorFechaToolStripMenuItem1.Size = New System.Drawing.Size(269, 22)
        Me.ResumenPorFechaToolStripMenuItem1.Text = "Resumen por Fecha"
        '
        'PorFormaDePagoToolStripMenuItem
        '
        Me.PorFormaDePagoToolStripMenuItem.Name = "PorFormaDePagoToolStripMenuItem"
        Me.PorFormaDePagoToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.PorFormaDePagoToolStripMenuItem.Text = "Por Forma de Pago"
        '
        'NotaDeCréditoToolStripMenuItem
        '
        Me.NotaDeCréditoToolStripMenuItem.Name = "NotaDeCréditoToolStripMenuItem"
        Me.NotaDeCréditoToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.NotaDeCréditoToolStripMenuItem.Text = "Nota de Crédito"
        '
        'AcumuladoDeComprasYPagosToolStripMenuItem
        '
        Me.AcumuladoDeComprasYPagosToolStripMenuItem.Name = "AcumuladoDeComprasYPagosToolStripMenuItem"
        Me.AcumuladoDeComprasYPagosToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.AcumuladoDeComprasYPagosToolStripMenuItem.Text = "Acumulado de Compras y Pagos"
        '
        'AnticiposPendientesDeAplicaciónToolStripMenuItem
        '
        Me.AnticiposPendientesDeAplicaciónToolStripMenuItem.Name = "AnticiposPendientesDeAplicaciónToolStripMenuItem"
        Me.AnticiposPendientesDeAplicaciónToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.AnticiposPendientesDeAplicaciónToolStripMenuItem.Text = "Anticipos pendientes de Aplicación"
        '
        'DiferenciaDeCambioToolStripMenuItem
        '
        Me.DiferenciaDeCambioToolStripMenuItem.Name = "DiferenciaDeCambioToolStripMenuItem"
        Me.DiferenciaDeCambioToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.DiferenciaDeCambioToolStripMenuItem.Text = "Diferencia de Cambio"
        '
        'RendiciónDePagosToolStripMenuItem
        '
        Me.RendiciónDePagosToolStripMenuItem.Name = "RendiciónDePagosToolStripMenuItem"
        Me.RendiciónDePagosToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.RendiciónDePagosToolStripMenuItem.Text = "Rendición de Pagos"
        '
        'ChequesToolStripMenuItem
        '
        Me.ChequesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PorFechaToolStripMenuItem1})
        Me.ChequesToolStripMenuItem.Name = "ChequesToolStripMenuItem"
        Me.ChequesToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.ChequesToolStripMenuItem.Text = "Cheques"
        '
        'PorFechaToolStripMenuItem1
        '
        Me.PorFechaToolStripMenuItem1.Name = "PorFechaToolStripMenuItem1"
        Me.PorFechaToolStripMenuItem1.Size = New System.Drawing.Size(131, 22)
        Me.PorFechaToolStripMenuItem1.Text = "Por Fecha"
        '
        'ExtractoDeCuentasToolStripMenuItem
        '
        Me.ExtractoDeCuentasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PorProveedorToolStripMenuItem1, Me.ResumenPorProveedorToolStripMenuItem})
        Me.ExtractoDeCuentasToolStripMenuItem.Name = "ExtractoDeCuentasToolStripMenuItem"
        Me.ExtractoDeCuentasToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.ExtractoDeCuentasToolStripMenuItem.Text = "Extracto de Cuentas"
        '
        'PorProveedorToolStripMenuItem1
        '
        Me.PorProveedorToolStripMenuItem1.Name = "PorProveedorToolStripMenuItem1"
        Me.PorProveedorToolStripMenuItem1.Size = New System.Drawing.Size(211, 22)
        Me.PorProveedorToolStripMenuItem1.Text = "Por Proveedor"
        '
        'ResumenPorProveedorToolStripMenuItem
        '
        Me.ResumenPorProveedorToolStripMenuItem.Name = "ResumenPorProveedorToolStripMenuItem"
        Me.ResumenPorProveedorToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.ResumenPorProveedorToolStripMenuItem.Text = "Resumen por Proveedor"
        '
        'ConfiguracionMenuItem
        '
        Me.ConfiguracionMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConfiguracionToolStripMenuItem, Me.MadreToolStripMenuItem, Me.MódulosToolStripMenuItem, Me.CambiarDeEmpresaToolStripMenuItem, Me.SalirToolStripMenuItem})
        Me.ConfiguracionMenuItem.Name = "ConfiguracionMenuItem"
        Me.ConfiguracionMenuItem.Padding = New System.Windows.Forms.Padding(0, 15, 0, 15)
        Me.ConfiguracionMenuItem.Size = New System.Drawing.Size(211, 51)
        Me.ConfiguracionMenuItem.Text = "Proveedores"
        '
        'ConfiguracionToolStripMenuItem
        '
        Me.ConfiguracionToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SistemaToolStripMenuItem, Me.ProveedoresToolStripMenuItem2, Me.SucursalTimbradoToolStripMenuItem, Me.CajaTimbradoToolStripMenuItem})
        Me.ConfiguracionToolStripMenuItem.Name = "ConfiguracionToolStripMenuItem"
        Me.ConfiguracionToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.ConfiguracionToolStripMenuItem.Text = "Configuracion"
        '
        'SistemaToolStripMenuItem
        '
        Me.SistemaToolStripMenuItem.Name = "SistemaToolStripMenuItem"
        Me.SistemaToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.SistemaToolStripMenuItem.Text = "Sistema"
        '
        'ProveedoresToolStripMenuItem2
        '
        Me.ProveedoresToolStripMenuItem2.Name = "ProveedoresToolStripMenuItem2"
        Me.ProveedoresToolStripMenuItem2.Size = New System.Drawing.Size(179, 22)
        Me.ProveedoresToolStripMenuItem2.Text = "Proveedores"
        '
        'SucursalTimbradoToolStripMenuItem
        '
        Me.SucursalTimbradoToolStripMenuItem.Name = "SucursalTimbradoToolStripMenuItem"
        Me.SucursalTimbradoToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.SucursalTimbradoToolStripMenuItem.Text = "Sucursal Timbrado"
        '
        'CajaTimbradoToolStripMenuItem
        '
        Me.CajaTimbradoToolStripMenuItem.Name = "CajaTimbradoToolStripMenuItem"
        Me.CajaTimbradoToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CajaTimbradoToolStripMenuItem.Text = "Caja Timbrado"
        '
        'MadreToolStripMenuItem
        '
        Me.MadreToolStripMenuItem.Name = "MadreToolStripMenuItem"
        Me.MadreToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.MadreToolStripMenuItem.Text = "Madre"
        '
        'MódulosToolStripMenuItem
        '
        Me.MódulosToolStripMenuItem.Name = "MódulosToolStripMenuItem"
        Me.MódulosToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.MódulosToolStripMenuItem.Text = "Módulos"
        '
        'CambiarDeEmpresaToolStripMenuItem
        '
        Me.CambiarDeEmpresaToolStripMenuItem.Name = "CambiarDeEmpresaToolStripMenuItem"
        Me.CambiarDeEmpresaToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.CambiarDeEmpresaToolStripMenuItem.Text = "Cambiar de Empresa"
        '
        'SalirToolStripMenuItem
        '
        Me.SalirToolStripMenuItem.Name = "SalirToolStripMenuItem"
        Me.SalirToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.SalirToolStripMenuItem.Text = "Salir"
        '
        'Logo
        '
        Me.Logo.AutoSize = False
        Me.Logo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Logo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Logo.Enabled = False
        Me.Logo.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Logo.Margin = New System.Windows.Forms.Padding(0, 170, 0, 0)
        Me.Logo.Name = "Logo"
        Me.Logo.ShowShortcutKeys = False
        Me.Logo.Size = New System.Drawing.Size(211, 100)
        Me.Logo.Text = "                                                                                                        "
        Me.Logo.Visible = False
        '
        'Elrivo
        '
        Me.Elrivo.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.Elrivo.Icon = CType(resources.GetObject("Elrivo.Icon"), System.Drawing.Icon)
        Me.Elrivo.Text = "Elrivo"
        Me.Elrivo.Visible = True
        '
        'MetroLabel1
        '
        Me.MetroLabel1.AutoSize = True
        Me.MetroLabel1.BackColor = System.Drawing.Color.Transparent
        Me.MetroLabel1.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.MetroLabel1.Location = New System.Drawing.Point(376, 29)
        Me.MetroLabel1.Name = "MetroLabel1"
        Me.MetroLabel1.Size = New System.Drawing.Size(257, 19)
        Me.MetroLabel1.TabIndex = 23
        Me.MetroLabel1.Text = "Elrivo - Stock - Version : 31.12.2018.1545"
        '
        'MetroLink1
        '
        Me.MetroLink1.BackColor = System.Drawing.Color.Transparent
        Me.MetroLink1.BackgroundImage = CType(resources.GetObject("MetroLink1.BackgroundImage"), System.Drawing.Image)
        Me.MetroLink1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.MetroLink1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MetroLink1.Location = New System.Drawing.Point(994, 13)
        Me.MetroLink1.Name = "MetroLink1"
        Me.MetroLink1.Size = New System.Drawing.Size(142, 44)
        Me.MetroLink1.TabIndex = 24
        Me.MetroLink1.Text = "PC 001"
        Me.MetroLink1.UseSelectable = True
        '
        'MetroLink2
        '
        Me.MetroLink2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MetroLink2.BackColor = System.Drawing.Color.Transparent
        Me.MetroLink2.BackgroundImage = CType(resources.GetObject("MetroLink2.BackgroundImage"), System.Drawing.Image)
        Me.MetroLink2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.MetroLink2.ForeColor = System.Drawing.Color.AliceBlue
        Me.MetroLink2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MetroLink2.Location = New System.Drawing.Point(692, 14)
        Me.MetroLink2.Name = "MetroLink2"
        Me.MetroLink2.Size = New System.Drawing.Size(284, 43)
        Me.MetroLink2.TabIndex = 25
        Me.MetroLink2.Text = "Sucursal"
        Me.MetroLink2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.MetroLink2.UseSelectable = True
        '
        'MetroLink4
        '
        Me.MetroLink4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MetroLink4.BackColor = System.Drawing.Color.Transparent
        Me.MetroLink4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.MetroLink4.FontSize = MetroFramework.MetroLinkSize.Tall
        Me.MetroLink4.FontWeight = MetroFramework.MetroLinkWeight.Regular
        Me.MetroLink4.ForeColor = System.Drawing.SystemColors.Desktop
        Me.MetroLink4.Location = New System.Drawing.Point(0, 12)
        Me.MetroLink4.Name = "MetroLink4"
        Me.MetroLink4.Size = New System.Drawing.Size(255, 45)
        Me.MetroLink4.TabIndex = 26
        Me.MetroLink4.Text = "Empresa"
        Me.MetroLink4.UseCustomBackColor = True
        Me.MetroLink4.UseCustomForeColor = True
        Me.MetroLink4.UseSelectable = True
        '
        'MDIPROVEEDORES2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1188, 563)
        Me.ControlBox = False
        Me.Controls.Add(Me.MetroLabel1)
        Me.Controls.Add(Me.MetroLink1)
        Me.Controls.Add(Me.MetroLink2)
        Me.Controls.Add(Me.MetroLink4)
        Me.Controls.Add(Me.MenuLateral)
        Me.DisplayHeader = False
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "MDIPROVEEDORES2"
        Me.Padding = New System.Windows.Forms.Padding(0, 60, 0, 0)
        Me.TransparencyKey = System.Drawing.Color.Empty
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuLateral.ResumeLayout(False)
        Me.MenuLateral.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
