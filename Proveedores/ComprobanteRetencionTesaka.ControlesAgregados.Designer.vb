Partial Class ComprobanteRetencionTesaka
    Inherits System.Windows.Forms.Form

    Friend WithEvents TxtMoneda8 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda9 As TxtMoneda.TxtMoneda
    Friend WithEvents Label3 As Label
    Friend WithEvents TxtMoneda12 As TxtMoneda.TxtMoneda
    Friend WithEvents CheckBox1 As vbWindowsUI.FlatCheckBox
    Friend WithEvents btnTesaka As Button
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
End Class
