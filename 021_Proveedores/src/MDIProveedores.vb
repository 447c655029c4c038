Imports SentInformes
Imports SentPlanilla
Partial Public Class MDIProveedores
    Inherits System.Windows.Forms.Form
    Dim Direccion As String

End Class
