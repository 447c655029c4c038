Partial Class frmCargarOrdenPago
    Inherits System.Windows.Forms.Form

    Friend WithEvents dgComprasOrdenPago As System.Windows.Forms.DataGridView
    Friend WithEvents btnMarcarTodo As System.Windows.Forms.Button
    Friend WithEvents btnDesmarcarTodo As System.Windows.Forms.Button
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents CodCompra As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NumCompra As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FechaCompra As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Total As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NroCuota As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Seleccionar As System.Windows.Forms.DataGridViewCheckBoxColumn

    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgComprasOrdenPago = New System.Windows.Forms.DataGridView()
        Me.CodCompra = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NumCompra = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FechaCompra = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Total = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NroCuota = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Seleccionar = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.btnMarcarTodo = New System.Windows.Forms.Button()
        Me.btnDesmarcarTodo = New System.Windows.Forms.Button()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.btnCancelar = New System.Windows.Forms.Button()
        CType(Me.dgComprasOrdenPago, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgComprasOrdenPago
        '
        Me.dgComprasOrdenPago.AllowUserToAddRows = False
        Me.dgComprasOrdenPago.AllowUserToDeleteRows = False
        Me.dgComprasOrdenPago.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgComprasOrdenPago.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CodCompra, Me.NumCompra, Me.FechaCompra, Me.Total, Me.NroCuota, Me.Seleccionar})
        Me.dgComprasOrdenPago.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgComprasOrdenPago.Location = New System.Drawing.Point(0, 60)
        Me.dgComprasOrdenPago.Name = "dgComprasOrdenPago"
        Me.dgComprasOrdenPago.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Me.dgComprasOrdenPago.Size = New System.Drawing.Size(630, 464)
        Me.dgComprasOrdenPago.TabIndex = 0
        '
        'CodCompra
        '
        Me.CodCompra.DataPropertyName = "CodCompra"
        Me.CodCompra.Frozen = True
        Me.CodCompra.HeaderText = "CodCompra"
        Me.CodCompra.Name = "CodCompra"
        Me.CodCompra.ReadOnly = True
        Me.CodCompra.Visible = False
        '
        'NumCompra
        '
        Me.NumCompra.DataPropertyName = "Numero"
        Me.NumCompra.Frozen = True
        Me.NumCompra.HeaderText = "Numero"
        Me.NumCompra.Name = "NumCompra"
        Me.NumCompra.ReadOnly = True
        '
        'FechaCompra
        '
        Me.FechaCompra.DataPropertyName = "FechaCompra"
        Me.FechaCompra.Frozen = True
        Me.FechaCompra.HeaderText = "Fecha Compra"
        Me.FechaCompra.Name = "FechaCompra"
        Me.FechaCompra.ReadOnly = True
        '
        'Total
        '
        Me.Total.DataPropertyName = "Total"
        DataGridViewCellStyle1.Format = "N0"
        DataGridViewCellStyle1.NullValue = Nothing
        Me.Total.DefaultCellStyle = DataGridViewCellStyle1
        Me.Total.Frozen = True
        Me.Total.HeaderText = "Total"
        Me.Total.Name = "Total"
        Me.Total.ReadOnly = True
        '
        'NroCuota
        '
        Me.NroCuota.DataPropertyName = "NroCuota"
        Me.NroCuota.Frozen = True
        Me.NroCuota.HeaderText = "Cuota"
        Me.NroCuota.Name = "NroCuota"
        Me.NroCuota.ReadOnly = True
        '
        'Seleccionar
        '
        Me.Seleccionar.DataPropertyName = "Seleccionar"
        Me.Seleccionar.FalseValue = "0"
        Me.Seleccionar.Frozen = True
        Me.Seleccionar.HeaderText = "Seleccionar"
        Me.Seleccionar.Name = "Seleccionar"
        Me.Seleccionar.TrueValue = "1"
        '
        'btnMarcarTodo
        '
        Me.btnMarcarTodo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnMarcarTodo.Location = New System.Drawing.Point(3, 4)
        Me.btnMarcarTodo.Name = "btnMarcarTodo"
        Me.btnMarcarTodo.Size = New System.Drawing.Size(114, 23)
        Me.btnMarcarTodo.TabIndex = 1
        Me.btnMarcarTodo.Text = "Marcar Todo"
        Me.btnMarcarTodo.UseVisualStyleBackColor = True
        '
        'btnDesmarcarTodo
        '
        Me.btnDesmarcarTodo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDesmarcarTodo.Location = New System.Drawing.Point(3, 31)
        Me.btnDesmarcarTodo.Name = "btnDesmarcarTodo"
        Me.btnDesmarcarTodo.Size = New System.Drawing.Size(114, 23)
        Me.btnDesmarcarTodo.TabIndex = 2
        Me.btnDesmarcarTodo.Text = "Desmarcar Todo"
        Me.btnDesmarcarTodo.UseVisualStyleBackColor = True
        '
        'btnAceptar
        '
        Me.btnAceptar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAceptar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAceptar.Location = New System.Drawing.Point(505, 4)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(114, 23)
        Me.btnAceptar.TabIndex = 3
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'btnCancelar
        '
        Me.btnCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancelar.Location = New System.Drawing.Point(505, 31)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(114, 23)
        Me.btnCancelar.TabIndex = 4
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'frmCargarOrdenPago
        '
        Me.ClientSize = New System.Drawing.Size(630, 524)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.btnAceptar)
        Me.Controls.Add(Me.btnDesmarcarTodo)
        Me.Controls.Add(Me.btnMarcarTodo)
        Me.Controls.Add(Me.dgComprasOrdenPago)
        Me.Name = "frmCargarOrdenPago"
        Me.Padding = New System.Windows.Forms.Padding(0, 60, 0, 0)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.dgComprasOrdenPago, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
End Class
