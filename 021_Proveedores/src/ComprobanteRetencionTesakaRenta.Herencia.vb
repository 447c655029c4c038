Partial Public Class ComprobanteRetencionTesakaRenta
    Inherits System.Windows.Forms.Form
End Class
