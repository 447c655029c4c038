<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AplicacionPagoAvance
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cmdPrimero = New System.Windows.Forms.Button()
        Me.cmdAnterior = New System.Windows.Forms.Button()
        Me.cmdSiguiente = New System.Windows.Forms.Button()
        Me.cmdUltimo = New System.Windows.Forms.Button()
        Me.cmdNuevo = New System.Windows.Forms.Button()
        Me.cmdBuscar = New System.Windows.Forms.Button()
        Me.cmdEliminar = New System.Windows.Forms.Button()
        Me.cmdGrabar = New System.Windows.Forms.Button()
        Me.cmdSalir = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtProveedor = New System.Windows.Forms.TextBox()
        Me.txtFecha = New System.Windows.Forms.TextBox()
        Me.lblProveedor = New System.Windows.Forms.Label()
        Me.dgRecibos = New System.Windows.Forms.DataGridView()
        Me.dgCuotas = New System.Windows.Forms.DataGridView()
        Me.dgAplicaciones = New System.Windows.Forms.DataGridView()
        Me.bsRecibos = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsCuotas = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsAplicaciones = New System.Windows.Forms.BindingSource(Me.components)
        CType(Me.dgRecibos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsRecibos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgCuotas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsCuotas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgAplicaciones, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsAplicaciones, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdPrimero
        '
        Me.cmdPrimero.Location = New System.Drawing.Point(8, 8)
        Me.cmdPrimero.Name = "cmdPrimero"
        Me.cmdPrimero.Size = New System.Drawing.Size(40, 28)
        Me.cmdPrimero.TabIndex = 20
        Me.cmdPrimero.Text = "|<"
        '
        'cmdAnterior
        '
        Me.cmdAnterior.Location = New System.Drawing.Point(50, 8)
        Me.cmdAnterior.Name = "cmdAnterior"
        Me.cmdAnterior.Size = New System.Drawing.Size(40, 28)
        Me.cmdAnterior.TabIndex = 21
        Me.cmdAnterior.Text = "<"
        '
        'cmdSiguiente
        '
        Me.cmdSiguiente.Location = New System.Drawing.Point(92, 8)
        Me.cmdSiguiente.Name = "cmdSiguiente"
        Me.cmdSiguiente.Size = New System.Drawing.Size(40, 28)
        Me.cmdSiguiente.TabIndex = 22
        Me.cmdSiguiente.Text = ">"
        '
        'cmdUltimo
        '
        Me.cmdUltimo.Location = New System.Drawing.Point(134, 8)
        Me.cmdUltimo.Name = "cmdUltimo"
        Me.cmdUltimo.Size = New System.Drawing.Size(40, 28)
        Me.cmdUltimo.TabIndex = 23
        Me.cmdUltimo.Text = ">|"
        '
        'cmdNuevo
        '
        Me.cmdNuevo.Location = New System.Drawing.Point(190, 8)
        Me.cmdNuevo.Name = "cmdNuevo"
        Me.cmdNuevo.Size = New System.Drawing.Size(80, 28)
        Me.cmdNuevo.TabIndex = 24
        Me.cmdNuevo.Text = "&Nuevo"
        '
        'cmdBuscar
        '
        Me.cmdBuscar.Location = New System.Drawing.Point(272, 8)
        Me.cmdBuscar.Name = "cmdBuscar"
        Me.cmdBuscar.Size = New System.Drawing.Size(80, 28)
        Me.cmdBuscar.TabIndex = 25
        Me.cmdBuscar.Text = "&Buscar"
        '
        'cmdEliminar
        '
        Me.cmdEliminar.Location = New System.Drawing.Point(354, 8)
        Me.cmdEliminar.Name = "cmdEliminar"
        Me.cmdEliminar.Size = New System.Drawing.Size(80, 28)
        Me.cmdEliminar.TabIndex = 26
        Me.cmdEliminar.Text = "&Eliminar"
        '
        'cmdGrabar
        '
        Me.cmdGrabar.Location = New System.Drawing.Point(436, 8)
        Me.cmdGrabar.Name = "cmdGrabar"
        Me.cmdGrabar.Size = New System.Drawing.Size(80, 28)
        Me.cmdGrabar.TabIndex = 27
        Me.cmdGrabar.Text = "&Aplicar"
        '
        'cmdSalir
        '
        Me.cmdSalir.Location = New System.Drawing.Point(518, 8)
        Me.cmdSalir.Name = "cmdSalir"
        Me.cmdSalir.Size = New System.Drawing.Size(80, 28)
        Me.cmdSalir.TabIndex = 28
        Me.cmdSalir.Text = "&Salir"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 20)
        Me.Label1.Text = "Proveedor"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 74)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 20)
        Me.Label2.Text = "Fecha"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 100)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(300, 20)
        Me.Label3.Text = "Pagos en Avance"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 258)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(300, 20)
        Me.Label4.Text = "Cuotas pendientes"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 416)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(300, 20)
        Me.Label5.Text = "Aplicaciones del pago"
        '
        'txtProveedor
        '
        Me.txtProveedor.Location = New System.Drawing.Point(110, 45)
        Me.txtProveedor.Name = "txtProveedor"
        Me.txtProveedor.Size = New System.Drawing.Size(80, 20)
        Me.txtProveedor.TabIndex = 0
        '
        'txtFecha
        '
        Me.txtFecha.Location = New System.Drawing.Point(110, 71)
        Me.txtFecha.Name = "txtFecha"
        Me.txtFecha.Size = New System.Drawing.Size(90, 20)
        Me.txtFecha.TabIndex = 1
        '
        'lblProveedor
        '
        Me.lblProveedor.Location = New System.Drawing.Point(200, 48)
        Me.lblProveedor.Name = "lblProveedor"
        Me.lblProveedor.Size = New System.Drawing.Size(380, 20)
        '
        'dgRecibos
        '
        Me.dgRecibos.AllowUserToAddRows = False
        Me.dgRecibos.AllowUserToDeleteRows = False
        Me.dgRecibos.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgRecibos.AutoGenerateColumns = False
        Me.dgRecibos.DataSource = Me.bsRecibos
        Me.dgRecibos.Location = New System.Drawing.Point(8, 120)
        Me.dgRecibos.Name = "dgRecibos"
        Me.dgRecibos.Size = New System.Drawing.Size(744, 130)
        Me.dgRecibos.TabIndex = 2
        '
        'dgCuotas
        '
        Me.dgCuotas.AllowUserToAddRows = False
        Me.dgCuotas.AllowUserToDeleteRows = False
        Me.dgCuotas.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgCuotas.AutoGenerateColumns = False
        Me.dgCuotas.DataSource = Me.bsCuotas
        Me.dgCuotas.Location = New System.Drawing.Point(8, 278)
        Me.dgCuotas.Name = "dgCuotas"
        Me.dgCuotas.Size = New System.Drawing.Size(744, 130)
        Me.dgCuotas.TabIndex = 3
        '
        'dgAplicaciones
        '
        Me.dgAplicaciones.AllowUserToAddRows = False
        Me.dgAplicaciones.AllowUserToDeleteRows = False
        Me.dgAplicaciones.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Bottom, System.Windows.Forms.AnchorStyles)
        Me.dgAplicaciones.AutoGenerateColumns = False
        Me.dgAplicaciones.DataSource = Me.bsAplicaciones
        Me.dgAplicaciones.Location = New System.Drawing.Point(8, 436)
        Me.dgAplicaciones.Name = "dgAplicaciones"
        Me.dgAplicaciones.Size = New System.Drawing.Size(744, 112)
        Me.dgAplicaciones.TabIndex = 4
        '
        'AplicacionPagoAvance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 556)
        Me.Controls.Add(Me.dgAplicaciones)
        Me.Controls.Add(Me.dgCuotas)
        Me.Controls.Add(Me.dgRecibos)
        Me.Controls.Add(Me.lblProveedor)
        Me.Controls.Add(Me.txtFecha)
        Me.Controls.Add(Me.txtProveedor)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdSalir)
        Me.Controls.Add(Me.cmdGrabar)
        Me.Controls.Add(Me.cmdEliminar)
        Me.Controls.Add(Me.cmdBuscar)
        Me.Controls.Add(Me.cmdNuevo)
        Me.Controls.Add(Me.cmdUltimo)
        Me.Controls.Add(Me.cmdSiguiente)
        Me.Controls.Add(Me.cmdAnterior)
        Me.Controls.Add(Me.cmdPrimero)
        Me.KeyPreview = True
        Me.Name = "AplicacionPagoAvance"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Aplicación de Pagos en Avance"
        CType(Me.dgRecibos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsRecibos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgCuotas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsCuotas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgAplicaciones, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsAplicaciones, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents cmdSalir As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtProveedor As System.Windows.Forms.TextBox
    Friend WithEvents txtFecha As System.Windows.Forms.TextBox
    Friend WithEvents lblProveedor As System.Windows.Forms.Label
    Friend WithEvents dgRecibos As System.Windows.Forms.DataGridView
    Friend WithEvents dgCuotas As System.Windows.Forms.DataGridView
    Friend WithEvents dgAplicaciones As System.Windows.Forms.DataGridView
    Friend WithEvents bsRecibos As System.Windows.Forms.BindingSource
    Friend WithEvents bsCuotas As System.Windows.Forms.BindingSource
    Friend WithEvents bsAplicaciones As System.Windows.Forms.BindingSource
End Class
