''' <summary>The voucher number ranges. The screens only create it; none of its members is used.</summary>
Public Class RangoComprobante
End Class
