''' <summary>
''' Archivos > Tablas > Monedas: the company's currencies (MONEDA), with the symbol, the decimals
''' amounts carry and the mark of the main one (PRIORIDAD 1).
''' </summary>
Public Class Monedas
    Inherits Mantenimiento

    Friend txtSimbolo As New TextBox With {.MaxLength = 5}
    Friend nudDecimales As New NumericUpDown
    Friend chkPredeterminada As New CheckBox

    Public Sub New()
        MyBase.New()
        Name = "Monedas"
        Text = "Monedas"
        Tabla = New TablaSimple("MONEDA", "CODMONEDA", "NUMMONEDA", "DESMONEDA", "CODEMPRESA", "Monedas")
        Campo("Símbolo", txtSimbolo, "SIMBOLO")
        Campo("Decimales", nudDecimales, "DECIMALES")
        Campo("Predeterminada", chkPredeterminada, "PRIORIDAD")
    End Sub

End Class
