''' <summary>
''' A yes/no question whose answer stays in TextBox19 as "SI" or "NO" (empty when the dialog is
''' closed without answering); the question goes in Label1.
''' </summary>
Public Class frmMensajeSiNo
    Inherits Form

    Friend WithEvents Label1 As New Label
    Friend WithEvents TextBox19 As New TextBox
    Friend WithEvents cmdSi As New Button
    Friend WithEvents cmdNo As New Button

    Public Sub New()
        Text = "ElriVo"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(400, 130)
        Label1.SetBounds(12, 12, 376, 70)
        Label1.TextAlign = ContentAlignment.MiddleCenter
        TextBox19.Visible = False
        cmdSi.SetBounds(116, 94, 75, 25)
        cmdSi.Text = "&Sí"
        cmdNo.SetBounds(209, 94, 75, 25)
        cmdNo.Text = "&No"
        Controls.AddRange(New Control() {Label1, TextBox19, cmdSi, cmdNo})
        CancelButton = cmdNo
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        TextBox19.Text = ""
        cmdNo.Focus()
    End Sub

    Private Sub cmdSi_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSi.Click
        TextBox19.Text = "SI"
        Close()
    End Sub

    Private Sub cmdNo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNo.Click
        TextBox19.Text = "NO"
        Close()
    End Sub

End Class
