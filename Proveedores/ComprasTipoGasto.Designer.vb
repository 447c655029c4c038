<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ComprasTipoGasto
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCuenta = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtTipoGasto = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSucursal = New System.Windows.Forms.TextBox()
        Me.rbDebe = New System.Windows.Forms.RadioButton()
        Me.rbHaber = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtExenta = New TxtMoneda.TxtMoneda()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtGravada = New TxtMoneda.TxtMoneda()
        Me.cmdAgregar = New System.Windows.Forms.Button()
        Me.cmdQuitar = New System.Windows.Forms.Button()
        Me.dgDetalle = New System.Windows.Forms.DataGrid()
        Me.cmdAceptar = New System.Windows.Forms.Button()
        Me.cmdCancelar = New System.Windows.Forms.Button()
        Me.WinPopup1 = New WinPopup.WinPopup()
        CType(Me.dgDetalle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'La línea de gasto: cuenta, tipo de gasto, sucursal, debe o haber, importes
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.Text = "Cuenta"
        Me.txtCuenta.Location = New System.Drawing.Point(95, 12)
        Me.txtCuenta.Name = "txtCuenta"
        Me.txtCuenta.Size = New System.Drawing.Size(100, 20)
        Me.txtCuenta.TabIndex = 0
        Me.Label2.Location = New System.Drawing.Point(205, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 20)
        Me.Label2.Text = "Tipo Gasto"
        Me.txtTipoGasto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtTipoGasto.Location = New System.Drawing.Point(280, 12)
        Me.txtTipoGasto.Name = "txtTipoGasto"
        Me.txtTipoGasto.Size = New System.Drawing.Size(60, 20)
        Me.txtTipoGasto.TabIndex = 1
        Me.Label3.Location = New System.Drawing.Point(350, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 20)
        Me.Label3.Text = "Sucursal"
        Me.txtSucursal.Location = New System.Drawing.Point(415, 12)
        Me.txtSucursal.Name = "txtSucursal"
        Me.txtSucursal.Size = New System.Drawing.Size(60, 20)
        Me.txtSucursal.TabIndex = 2
        Me.rbDebe.Checked = True
        Me.rbDebe.Location = New System.Drawing.Point(95, 40)
        Me.rbDebe.Name = "rbDebe"
        Me.rbDebe.Size = New System.Drawing.Size(60, 20)
        Me.rbDebe.TabIndex = 3
        Me.rbDebe.Text = "Debe"
        Me.rbHaber.Location = New System.Drawing.Point(160, 40)
        Me.rbHaber.Name = "rbHaber"
        Me.rbHaber.Size = New System.Drawing.Size(60, 20)
        Me.rbHaber.TabIndex = 4
        Me.rbHaber.Text = "Haber"
        Me.Label4.Location = New System.Drawing.Point(12, 71)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 20)
        Me.Label4.Text = "Exenta"
        Me.TxtExenta.Location = New System.Drawing.Point(95, 68)
        Me.TxtExenta.Name = "TxtExenta"
        Me.TxtExenta.Size = New System.Drawing.Size(100, 20)
        Me.TxtExenta.TabIndex = 5
        Me.TxtExenta.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Label5.Location = New System.Drawing.Point(205, 71)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 20)
        Me.Label5.Text = "Gravada"
        Me.TxtGravada.Location = New System.Drawing.Point(280, 68)
        Me.TxtGravada.Name = "TxtGravada"
        Me.TxtGravada.Size = New System.Drawing.Size(100, 20)
        Me.TxtGravada.TabIndex = 6
        Me.TxtGravada.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.cmdAgregar.Location = New System.Drawing.Point(395, 66)
        Me.cmdAgregar.Name = "cmdAgregar"
        Me.cmdAgregar.Size = New System.Drawing.Size(80, 25)
        Me.cmdAgregar.TabIndex = 7
        Me.cmdAgregar.Text = "&Agregar"
        Me.cmdQuitar.Location = New System.Drawing.Point(480, 66)
        Me.cmdQuitar.Name = "cmdQuitar"
        Me.cmdQuitar.Size = New System.Drawing.Size(80, 25)
        Me.cmdQuitar.TabIndex = 8
        Me.cmdQuitar.Text = "&Quitar"
        Me.dgDetalle.DataMember = ""
        Me.dgDetalle.Location = New System.Drawing.Point(12, 100)
        Me.dgDetalle.Name = "dgDetalle"
        Me.dgDetalle.ReadOnly = True
        Me.dgDetalle.Size = New System.Drawing.Size(548, 180)
        Me.dgDetalle.TabIndex = 9
        Me.cmdAceptar.Location = New System.Drawing.Point(395, 290)
        Me.cmdAceptar.Name = "cmdAceptar"
        Me.cmdAceptar.Size = New System.Drawing.Size(80, 25)
        Me.cmdAceptar.TabIndex = 10
        Me.cmdAceptar.Text = "A&ceptar"
        Me.cmdCancelar.Location = New System.Drawing.Point(480, 290)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(80, 25)
        Me.cmdCancelar.TabIndex = 11
        Me.cmdCancelar.Text = "Ca&ncelar"
        Me.WinPopup1.Location = New System.Drawing.Point(12, 290)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Visible = False
        '
        'ComprasTipoGasto
        '
        Me.ClientSize = New System.Drawing.Size(572, 325)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txtCuenta, Me.Label2, Me.txtTipoGasto, Me.Label3,
            Me.txtSucursal, Me.rbDebe, Me.rbHaber, Me.Label4, Me.TxtExenta, Me.Label5, Me.TxtGravada, Me.cmdAgregar, Me.cmdQuitar,
            Me.dgDetalle, Me.cmdAceptar, Me.cmdCancelar, Me.WinPopup1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ComprasTipoGasto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Tipos de Gastos"
        CType(Me.dgDetalle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCuenta As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtTipoGasto As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSucursal As System.Windows.Forms.TextBox
    Friend WithEvents rbDebe As System.Windows.Forms.RadioButton
    Friend WithEvents rbHaber As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtExenta As TxtMoneda.TxtMoneda
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxtGravada As TxtMoneda.TxtMoneda
    Friend WithEvents cmdAgregar As System.Windows.Forms.Button
    Friend WithEvents cmdQuitar As System.Windows.Forms.Button
    Friend WithEvents dgDetalle As System.Windows.Forms.DataGrid
    Friend WithEvents cmdAceptar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
End Class
