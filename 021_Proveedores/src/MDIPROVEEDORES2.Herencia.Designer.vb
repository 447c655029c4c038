Partial Class MDIPROVEEDORES2
    Inherits MetroFramework.Forms.MetroForm

End Class
