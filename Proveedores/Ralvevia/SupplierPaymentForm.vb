' Holds designer-created controls of a Windows Forms window for supplier payments, and WithEvents
' lets other parts of this partial class handle their events through Handles clauses.
Imports Proveedores
Namespace Global.Ralvevia
Partial Public Class SupplierPaymentForm
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents FlatRadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents FlatRadioButton2 As System.Windows.Forms.RadioButton
#End Region

End Class
End Namespace
