''' <summary>Archivos > Tablas > Tipo de Comprobante: the company's voucher types (TIPOCOMPROBANTE) and where each is used.</summary>
Public Class TipoComprobante
    Inherits Mantenimiento

    Friend chkCompras As New CheckBox
    Friend chkPagos As New CheckBox
    Friend chkNotaCredito As New CheckBox

    Public Sub New()
        MyBase.New()
        Name = "TipoComprobante"
        Text = "Tipos de Comprobante"
        Tabla = New TablaSimple("TIPOCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "DESCOMPROBANTE", "CODEMPRESA", "Tipo de Comprobante")
        Campo("Compras", chkCompras, "COMPRAS")
        Campo("Pagos", chkPagos, "PAGOS")
        Campo("Nota de Crédito", chkNotaCredito, "NCREDITO")
    End Sub

End Class
