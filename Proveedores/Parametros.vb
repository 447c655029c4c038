''' <summary>
''' What a search dialog gives back (the chosen row: code, number, description and up to four
''' more columns), or what frmmagicIVA gives back (the taxed and tax totals and the breakdown).
''' </summary>
Public Class Parametros
    Public CodBuscar As String = "0"
    Public CodigoBuscar As String = "0"
    Public NumeroBuscar As String = "0"
    Public DescripcionBuscar As String = "0"
    Public Campo1 As String = "0"
    Public Campo2 As String = "0"
    Public Campo3 As String = "0"
    Public Campo4 As String = "0"
    Public TotalGrabada As Decimal
    Public TotalImpuesto As Decimal
    Public MagicIVATable As DataTable
End Class
