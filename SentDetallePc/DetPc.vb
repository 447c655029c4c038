''' <summary>The per-machine voucher settings (DETPC). The screens only create it; none of its members is used.</summary>
Public Class DetPc
End Class
