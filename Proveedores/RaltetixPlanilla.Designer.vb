<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RaltetixPlanilla
    Inherits Raltetix

    Friend WithEvents lblPlanilla As System.Windows.Forms.Label
    Friend WithEvents txtPlanilla As System.Windows.Forms.TextBox

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblPlanilla = New System.Windows.Forms.Label
        Me.txtPlanilla = New System.Windows.Forms.TextBox
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblPlanilla
        '
        Me.lblPlanilla.Location = New System.Drawing.Point(426, 84)
        Me.lblPlanilla.Name = "lblPlanilla"
        Me.lblPlanilla.Size = New System.Drawing.Size(57, 16)
        Me.lblPlanilla.Text = "Planilla"
        Me.lblPlanilla.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPlanilla
        '
        Me.txtPlanilla.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPlanilla.Location = New System.Drawing.Point(487, 82)
        Me.txtPlanilla.Name = "txtPlanilla"
        Me.txtPlanilla.Size = New System.Drawing.Size(104, 20)
        Me.Panel1.Controls.Add(Me.lblPlanilla)
        Me.Panel1.Controls.Add(Me.txtPlanilla)
        '
        'RaltetixPlanilla
        '
        Me.Name = "RaltetixPlanilla"
        Me.Text = "Pago de Planilla"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

End Class
