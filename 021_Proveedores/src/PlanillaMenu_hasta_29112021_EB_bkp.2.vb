Partial Public Class PlanillaMenu_hasta_29112021_EB_bkp
    Inherits System.Windows.Forms.Form

End Class
