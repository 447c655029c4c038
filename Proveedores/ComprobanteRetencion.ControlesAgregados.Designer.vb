Partial Class ComprobanteRetencion
    Inherits System.Windows.Forms.Form

    Friend WithEvents TxtMoneda8 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda9 As TxtMoneda.TxtMoneda
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda12 As TxtMoneda.TxtMoneda
    Friend WithEvents CheckBox1 As vbWindowsUI.FlatCheckBox
End Class
