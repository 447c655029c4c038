Partial Class MDIPROVEEDORES2
    Inherits MetroFramework.Forms.MetroForm

    Private WithEvents Logo As System.Windows.Forms.ToolStripMenuItem
End Class
