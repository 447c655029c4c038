''' <summary>
''' The yes/no question the screens ask before deleting or printing: the question in lblMensaje,
''' the answer in DialogResult (Yes or No).
''' </summary>
Public Class frmMensaje
    Inherits Form

    Friend WithEvents lblMensaje As New Label
    Friend WithEvents cmdSi As New Button
    Friend WithEvents cmdNo As New Button

    Public Sub New()
        Text = "ElriVo"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(360, 120)
        lblMensaje.SetBounds(12, 12, 336, 60)
        lblMensaje.TextAlign = ContentAlignment.MiddleCenter
        cmdSi.SetBounds(96, 84, 75, 25)
        cmdSi.Text = "&Sí"
        cmdSi.DialogResult = DialogResult.Yes
        cmdNo.SetBounds(189, 84, 75, 25)
        cmdNo.Text = "&No"
        cmdNo.DialogResult = DialogResult.No
        Controls.AddRange(New Control() {lblMensaje, cmdSi, cmdNo})
        AcceptButton = cmdSi
        CancelButton = cmdNo
    End Sub

End Class
