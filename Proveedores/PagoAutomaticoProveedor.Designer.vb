<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PagoAutomaticoProveedor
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
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtProveedor = New System.Windows.Forms.TextBox()
        Me.txtMoneda = New System.Windows.Forms.TextBox()
        Me.txtFormaPago = New System.Windows.Forms.TextBox()
        Me.txtComprobante = New System.Windows.Forms.TextBox()
        Me.txtNumero = New System.Windows.Forms.TextBox()
        Me.txtFecha = New System.Windows.Forms.TextBox()
        Me.txtRecibo = New System.Windows.Forms.TextBox()
        Me.lblProveedor = New System.Windows.Forms.Label()
        Me.lblMoneda = New System.Windows.Forms.Label()
        Me.lblFormaPago = New System.Windows.Forms.Label()
        Me.lblComprobante = New System.Windows.Forms.Label()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.dgCuotas = New System.Windows.Forms.DataGridView()
        Me.bsCuotas = New System.Windows.Forms.BindingSource(Me.components)
        CType(Me.dgCuotas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsCuotas, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.cmdGrabar.Text = "&Pagar"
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
        Me.Label2.Text = "Moneda"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 100)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 20)
        Me.Label3.Text = "Forma de Pago"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 126)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 20)
        Me.Label4.Text = "Comprobante"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 152)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 20)
        Me.Label5.Text = "Número"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(260, 152)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 20)
        Me.Label6.Text = "Fecha"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(440, 152)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 20)
        Me.Label7.Text = "Recibo"
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.Location = New System.Drawing.Point(440, 490)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 20)
        Me.Label8.Text = "Total a pagar"
        '
        'txtProveedor
        '
        Me.txtProveedor.Location = New System.Drawing.Point(110, 45)
        Me.txtProveedor.Name = "txtProveedor"
        Me.txtProveedor.Size = New System.Drawing.Size(80, 20)
        Me.txtProveedor.TabIndex = 0
        '
        'txtMoneda
        '
        Me.txtMoneda.Location = New System.Drawing.Point(110, 71)
        Me.txtMoneda.Name = "txtMoneda"
        Me.txtMoneda.Size = New System.Drawing.Size(80, 20)
        Me.txtMoneda.TabIndex = 1
        '
        'txtFormaPago
        '
        Me.txtFormaPago.Location = New System.Drawing.Point(110, 97)
        Me.txtFormaPago.Name = "txtFormaPago"
        Me.txtFormaPago.Size = New System.Drawing.Size(80, 20)
        Me.txtFormaPago.TabIndex = 2
        '
        'txtComprobante
        '
        Me.txtComprobante.Location = New System.Drawing.Point(110, 123)
        Me.txtComprobante.Name = "txtComprobante"
        Me.txtComprobante.Size = New System.Drawing.Size(80, 20)
        Me.txtComprobante.TabIndex = 3
        '
        'txtNumero
        '
        Me.txtNumero.Location = New System.Drawing.Point(110, 149)
        Me.txtNumero.Name = "txtNumero"
        Me.txtNumero.Size = New System.Drawing.Size(120, 20)
        Me.txtNumero.TabIndex = 4
        '
        'txtFecha
        '
        Me.txtFecha.Location = New System.Drawing.Point(320, 149)
        Me.txtFecha.Name = "txtFecha"
        Me.txtFecha.Size = New System.Drawing.Size(90, 20)
        Me.txtFecha.TabIndex = 5
        '
        'txtRecibo
        '
        Me.txtRecibo.Location = New System.Drawing.Point(500, 149)
        Me.txtRecibo.Name = "txtRecibo"
        Me.txtRecibo.ReadOnly = True
        Me.txtRecibo.Size = New System.Drawing.Size(80, 20)
        Me.txtRecibo.TabStop = False
        '
        'lblProveedor
        '
        Me.lblProveedor.Location = New System.Drawing.Point(200, 48)
        Me.lblProveedor.Name = "lblProveedor"
        Me.lblProveedor.Size = New System.Drawing.Size(380, 20)
        '
        'lblMoneda
        '
        Me.lblMoneda.Location = New System.Drawing.Point(200, 74)
        Me.lblMoneda.Name = "lblMoneda"
        Me.lblMoneda.Size = New System.Drawing.Size(380, 20)
        '
        'lblFormaPago
        '
        Me.lblFormaPago.Location = New System.Drawing.Point(200, 100)
        Me.lblFormaPago.Name = "lblFormaPago"
        Me.lblFormaPago.Size = New System.Drawing.Size(380, 20)
        '
        'lblComprobante
        '
        Me.lblComprobante.Location = New System.Drawing.Point(200, 126)
        Me.lblComprobante.Name = "lblComprobante"
        Me.lblComprobante.Size = New System.Drawing.Size(380, 20)
        '
        'lblTotal
        '
        Me.lblTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotal.Location = New System.Drawing.Point(540, 490)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(200, 20)
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dgCuotas
        '
        Me.dgCuotas.AllowUserToAddRows = False
        Me.dgCuotas.AllowUserToDeleteRows = False
        Me.dgCuotas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgCuotas.AutoGenerateColumns = False
        Me.dgCuotas.DataSource = Me.bsCuotas
        Me.dgCuotas.Location = New System.Drawing.Point(8, 180)
        Me.dgCuotas.Name = "dgCuotas"
        Me.dgCuotas.Size = New System.Drawing.Size(744, 300)
        Me.dgCuotas.TabIndex = 6
        '
        'PagoAutomaticoProveedor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 520)
        Me.Controls.Add(Me.dgCuotas)
        Me.Controls.Add(Me.lblTotal)
        Me.Controls.Add(Me.lblComprobante)
        Me.Controls.Add(Me.lblFormaPago)
        Me.Controls.Add(Me.lblMoneda)
        Me.Controls.Add(Me.lblProveedor)
        Me.Controls.Add(Me.txtRecibo)
        Me.Controls.Add(Me.txtFecha)
        Me.Controls.Add(Me.txtNumero)
        Me.Controls.Add(Me.txtComprobante)
        Me.Controls.Add(Me.txtFormaPago)
        Me.Controls.Add(Me.txtMoneda)
        Me.Controls.Add(Me.txtProveedor)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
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
        Me.Name = "PagoAutomaticoProveedor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pagos Automáticos a Proveedores"
        CType(Me.dgCuotas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsCuotas, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtProveedor As System.Windows.Forms.TextBox
    Friend WithEvents txtMoneda As System.Windows.Forms.TextBox
    Friend WithEvents txtFormaPago As System.Windows.Forms.TextBox
    Friend WithEvents txtComprobante As System.Windows.Forms.TextBox
    Friend WithEvents txtNumero As System.Windows.Forms.TextBox
    Friend WithEvents txtFecha As System.Windows.Forms.TextBox
    Friend WithEvents txtRecibo As System.Windows.Forms.TextBox
    Friend WithEvents lblProveedor As System.Windows.Forms.Label
    Friend WithEvents lblMoneda As System.Windows.Forms.Label
    Friend WithEvents lblFormaPago As System.Windows.Forms.Label
    Friend WithEvents lblComprobante As System.Windows.Forms.Label
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents dgCuotas As System.Windows.Forms.DataGridView
    Friend WithEvents bsCuotas As System.Windows.Forms.BindingSource
End Class
