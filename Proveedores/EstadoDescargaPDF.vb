Public Class EstadoDescargaPDF

    Public Sub New(ByVal titulo As String, ByVal mensaje As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = titulo
        Me.Label1.Text = mensaje

    End Sub

End Class
