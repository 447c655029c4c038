<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ComprasFormaPagoCONRETENCION
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblProveedor = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Fecha1 = New Fecha.Fecha()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtMonedaC1 = New TxtMoneda.TxtMoneda()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtTotalImporteRetencion = New TxtMoneda.TxtMoneda()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtTipoPago = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtMoneda = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtCotizacion1 = New TxtMoneda.TxtMoneda()
        Me.TxtCotizacion2 = New TxtMoneda.TxtMoneda()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TxtImporte = New TxtMoneda.TxtMoneda()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtCaja = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtConcepto = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtBanco = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtCuenta = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtTipoDebito = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtTipoCheque = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtTarjeta = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtComprobanteRet = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtNumero = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtBeneficiario = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.FechaDocumento = New Fecha.Fecha()
        Me.cmdAgregar = New System.Windows.Forms.Button()
        Me.cmdQuitar = New System.Windows.Forms.Button()
        Me.dgFormaPago = New System.Windows.Forms.DataGrid()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TxtTotalFormaPago = New TxtMoneda.TxtMoneda()
        Me.cmdAceptar = New System.Windows.Forms.Button()
        Me.cmdCancelar = New System.Windows.Forms.Button()
        Me.WinPopup1 = New WinPopup.WinPopup()
        CType(Me.dgFormaPago, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Cabecera: la factura que se paga
        '
        Me.lblProveedor.Location = New System.Drawing.Point(12, 9)
        Me.lblProveedor.Name = "lblProveedor"
        Me.lblProveedor.Size = New System.Drawing.Size(400, 20)
        Me.Label1.Location = New System.Drawing.Point(12, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 20)
        Me.Label1.Text = "Fecha"
        Me.Fecha1.Location = New System.Drawing.Point(105, 33)
        Me.Fecha1.Name = "Fecha1"
        Me.Fecha1.ReadOnly = True
        Me.Fecha1.Size = New System.Drawing.Size(90, 20)
        Me.Fecha1.TabStop = False
        Me.Label2.Location = New System.Drawing.Point(210, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 20)
        Me.Label2.Text = "Cotización"
        Me.TxtMonedaC1.Location = New System.Drawing.Point(295, 33)
        Me.TxtMonedaC1.Name = "TxtMonedaC1"
        Me.TxtMonedaC1.ReadOnly = True
        Me.TxtMonedaC1.Size = New System.Drawing.Size(90, 20)
        Me.TxtMonedaC1.TabStop = False
        Me.TxtMonedaC1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Label3.Location = New System.Drawing.Point(420, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 20)
        Me.Label3.Text = "Total Factura"
        Me.Label75.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label75.Location = New System.Drawing.Point(530, 6)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(150, 24)
        Me.Label75.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label4.Location = New System.Drawing.Point(420, 36)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 20)
        Me.Label4.Text = "Importe Retención"
        Me.TxtTotalImporteRetencion.Location = New System.Drawing.Point(530, 33)
        Me.TxtTotalImporteRetencion.Name = "TxtTotalImporteRetencion"
        Me.TxtTotalImporteRetencion.ReadOnly = True
        Me.TxtTotalImporteRetencion.Size = New System.Drawing.Size(150, 20)
        Me.TxtTotalImporteRetencion.TabStop = False
        Me.TxtTotalImporteRetencion.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Línea de pago: forma, moneda, cotizaciones e importe
        '
        Me.Label5.Location = New System.Drawing.Point(12, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 20)
        Me.Label5.Text = "Forma de Pago"
        Me.txtTipoPago.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtTipoPago.Location = New System.Drawing.Point(105, 69)
        Me.txtTipoPago.Name = "txtTipoPago"
        Me.txtTipoPago.Size = New System.Drawing.Size(60, 20)
        Me.txtTipoPago.TabIndex = 0
        Me.Label6.Location = New System.Drawing.Point(175, 72)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(50, 20)
        Me.Label6.Text = "Moneda"
        Me.txtMoneda.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtMoneda.Location = New System.Drawing.Point(230, 69)
        Me.txtMoneda.Name = "txtMoneda"
        Me.txtMoneda.Size = New System.Drawing.Size(45, 20)
        Me.txtMoneda.TabIndex = 1
        Me.Label7.Location = New System.Drawing.Point(285, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(75, 20)
        Me.Label7.Text = "Cotizaciones"
        Me.TxtCotizacion1.Location = New System.Drawing.Point(365, 69)
        Me.TxtCotizacion1.Name = "TxtCotizacion1"
        Me.TxtCotizacion1.Size = New System.Drawing.Size(75, 20)
        Me.TxtCotizacion1.TabIndex = 2
        Me.TxtCotizacion1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCotizacion2.Location = New System.Drawing.Point(445, 69)
        Me.TxtCotizacion2.Name = "TxtCotizacion2"
        Me.TxtCotizacion2.Size = New System.Drawing.Size(75, 20)
        Me.TxtCotizacion2.TabIndex = 3
        Me.TxtCotizacion2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Label8.Location = New System.Drawing.Point(530, 72)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 20)
        Me.Label8.Text = "Importe"
        Me.TxtImporte.Location = New System.Drawing.Point(580, 69)
        Me.TxtImporte.Name = "TxtImporte"
        Me.TxtImporte.Size = New System.Drawing.Size(100, 20)
        Me.TxtImporte.TabIndex = 4
        Me.TxtImporte.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Efectivo: caja y concepto del egreso
        '
        Me.Label9.Location = New System.Drawing.Point(12, 100)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(90, 20)
        Me.Label9.Text = "Caja"
        Me.txtCaja.Location = New System.Drawing.Point(105, 97)
        Me.txtCaja.Name = "txtCaja"
        Me.txtCaja.Size = New System.Drawing.Size(60, 20)
        Me.txtCaja.TabIndex = 5
        Me.Label10.Location = New System.Drawing.Point(175, 100)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(60, 20)
        Me.Label10.Text = "Concepto"
        Me.txtConcepto.Location = New System.Drawing.Point(240, 97)
        Me.txtConcepto.Name = "txtConcepto"
        Me.txtConcepto.Size = New System.Drawing.Size(60, 20)
        Me.txtConcepto.TabIndex = 6
        '
        'Cheque: banco, cuenta, tipo de débito y de cheque
        '
        Me.Label11.Location = New System.Drawing.Point(12, 128)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(90, 20)
        Me.Label11.Text = "Banco"
        Me.txtBanco.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtBanco.Location = New System.Drawing.Point(105, 125)
        Me.txtBanco.Name = "txtBanco"
        Me.txtBanco.Size = New System.Drawing.Size(60, 20)
        Me.txtBanco.TabIndex = 7
        Me.Label12.Location = New System.Drawing.Point(175, 128)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 20)
        Me.Label12.Text = "Cuenta"
        Me.txtCuenta.Location = New System.Drawing.Point(240, 125)
        Me.txtCuenta.Name = "txtCuenta"
        Me.txtCuenta.Size = New System.Drawing.Size(100, 20)
        Me.txtCuenta.TabIndex = 8
        Me.Label13.Location = New System.Drawing.Point(350, 128)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(70, 20)
        Me.Label13.Text = "Tipo Débito"
        Me.txtTipoDebito.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtTipoDebito.Location = New System.Drawing.Point(425, 125)
        Me.txtTipoDebito.Name = "txtTipoDebito"
        Me.txtTipoDebito.Size = New System.Drawing.Size(50, 20)
        Me.txtTipoDebito.TabIndex = 9
        Me.Label14.Location = New System.Drawing.Point(485, 128)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(75, 20)
        Me.Label14.Text = "Tipo Cheque"
        Me.txtTipoCheque.Location = New System.Drawing.Point(565, 125)
        Me.txtTipoCheque.Name = "txtTipoCheque"
        Me.txtTipoCheque.Size = New System.Drawing.Size(50, 20)
        Me.txtTipoCheque.TabIndex = 10
        '
        'Tarjeta y comprobante de retención
        '
        Me.Label15.Location = New System.Drawing.Point(12, 156)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(90, 20)
        Me.Label15.Text = "Tarjeta"
        Me.txtTarjeta.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtTarjeta.Location = New System.Drawing.Point(105, 153)
        Me.txtTarjeta.Name = "txtTarjeta"
        Me.txtTarjeta.Size = New System.Drawing.Size(60, 20)
        Me.txtTarjeta.TabIndex = 11
        Me.Label16.Location = New System.Drawing.Point(175, 156)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(120, 20)
        Me.Label16.Text = "Comprob. Retención"
        Me.txtComprobanteRet.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtComprobanteRet.Location = New System.Drawing.Point(300, 153)
        Me.txtComprobanteRet.Name = "txtComprobanteRet"
        Me.txtComprobanteRet.Size = New System.Drawing.Size(60, 20)
        Me.txtComprobanteRet.TabIndex = 12
        '
        'Documento: número, beneficiario y fecha (vencimiento del cheque, fecha de la retención)
        '
        Me.Label17.Location = New System.Drawing.Point(12, 184)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(90, 20)
        Me.Label17.Text = "Número"
        Me.txtNumero.Location = New System.Drawing.Point(105, 181)
        Me.txtNumero.Name = "txtNumero"
        Me.txtNumero.Size = New System.Drawing.Size(120, 20)
        Me.txtNumero.TabIndex = 13
        Me.Label18.Location = New System.Drawing.Point(235, 184)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(75, 20)
        Me.Label18.Text = "Beneficiario"
        Me.txtBeneficiario.Location = New System.Drawing.Point(315, 181)
        Me.txtBeneficiario.Name = "txtBeneficiario"
        Me.txtBeneficiario.Size = New System.Drawing.Size(180, 20)
        Me.txtBeneficiario.TabIndex = 14
        Me.Label19.Location = New System.Drawing.Point(505, 184)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(70, 20)
        Me.Label19.Text = "Vto./Fecha"
        Me.FechaDocumento.Location = New System.Drawing.Point(580, 181)
        Me.FechaDocumento.Name = "FechaDocumento"
        Me.FechaDocumento.Size = New System.Drawing.Size(100, 20)
        Me.FechaDocumento.TabIndex = 15
        Me.cmdAgregar.Location = New System.Drawing.Point(500, 212)
        Me.cmdAgregar.Name = "cmdAgregar"
        Me.cmdAgregar.Size = New System.Drawing.Size(85, 25)
        Me.cmdAgregar.TabIndex = 16
        Me.cmdAgregar.Text = "&Agregar"
        Me.cmdQuitar.Location = New System.Drawing.Point(595, 212)
        Me.cmdQuitar.Name = "cmdQuitar"
        Me.cmdQuitar.Size = New System.Drawing.Size(85, 25)
        Me.cmdQuitar.TabIndex = 17
        Me.cmdQuitar.Text = "&Quitar"
        '
        'Las formas de pago de la factura y su total
        '
        Me.dgFormaPago.DataMember = ""
        Me.dgFormaPago.Location = New System.Drawing.Point(12, 245)
        Me.dgFormaPago.Name = "dgFormaPago"
        Me.dgFormaPago.ReadOnly = True
        Me.dgFormaPago.Size = New System.Drawing.Size(668, 170)
        Me.dgFormaPago.TabIndex = 18
        Me.Label20.Location = New System.Drawing.Point(420, 426)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(110, 20)
        Me.Label20.Text = "Total Forma de Pago"
        Me.TxtTotalFormaPago.Location = New System.Drawing.Point(530, 423)
        Me.TxtTotalFormaPago.Name = "TxtTotalFormaPago"
        Me.TxtTotalFormaPago.ReadOnly = True
        Me.TxtTotalFormaPago.Size = New System.Drawing.Size(150, 20)
        Me.TxtTotalFormaPago.TabStop = False
        Me.TxtTotalFormaPago.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.cmdAceptar.Location = New System.Drawing.Point(500, 455)
        Me.cmdAceptar.Name = "cmdAceptar"
        Me.cmdAceptar.Size = New System.Drawing.Size(85, 25)
        Me.cmdAceptar.TabIndex = 19
        Me.cmdAceptar.Text = "A&ceptar"
        Me.cmdCancelar.Location = New System.Drawing.Point(595, 455)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(85, 25)
        Me.cmdCancelar.TabIndex = 20
        Me.cmdCancelar.Text = "Ca&ncelar"
        Me.WinPopup1.Location = New System.Drawing.Point(12, 455)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Visible = False
        '
        'ComprasFormaPagoCONRETENCION
        '
        Me.ClientSize = New System.Drawing.Size(692, 490)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblProveedor, Me.Label1, Me.Fecha1, Me.Label2, Me.TxtMonedaC1,
            Me.Label3, Me.Label75, Me.Label4, Me.TxtTotalImporteRetencion, Me.Label5, Me.txtTipoPago, Me.Label6, Me.txtMoneda,
            Me.Label7, Me.TxtCotizacion1, Me.TxtCotizacion2, Me.Label8, Me.TxtImporte, Me.Label9, Me.txtCaja, Me.Label10,
            Me.txtConcepto, Me.Label11, Me.txtBanco, Me.Label12, Me.txtCuenta, Me.Label13, Me.txtTipoDebito, Me.Label14,
            Me.txtTipoCheque, Me.Label15, Me.txtTarjeta, Me.Label16, Me.txtComprobanteRet, Me.Label17, Me.txtNumero, Me.Label18,
            Me.txtBeneficiario, Me.Label19, Me.FechaDocumento, Me.cmdAgregar, Me.cmdQuitar, Me.dgFormaPago, Me.Label20,
            Me.TxtTotalFormaPago, Me.cmdAceptar, Me.cmdCancelar, Me.WinPopup1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ComprasFormaPagoCONRETENCION"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Formas de Pago"
        CType(Me.dgFormaPago, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblProveedor As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtMonedaC1 As TxtMoneda.TxtMoneda
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtTotalImporteRetencion As TxtMoneda.TxtMoneda
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtTipoPago As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtMoneda As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TxtCotizacion1 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtCotizacion2 As TxtMoneda.TxtMoneda
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TxtImporte As TxtMoneda.TxtMoneda
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtCaja As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtConcepto As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtBanco As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtCuenta As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtTipoDebito As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtTipoCheque As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtTarjeta As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtComprobanteRet As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtNumero As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtBeneficiario As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents FechaDocumento As Fecha.Fecha
    Friend WithEvents cmdAgregar As System.Windows.Forms.Button
    Friend WithEvents cmdQuitar As System.Windows.Forms.Button
    Friend WithEvents dgFormaPago As System.Windows.Forms.DataGrid
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TxtTotalFormaPago As TxtMoneda.TxtMoneda
    Friend WithEvents cmdAceptar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
End Class
