Imports System.ComponentModel
Imports System.Globalization

''' <summary>
''' The amount box of the screens. TextoSQL and TextoText read a value (a number, a database
''' value, or text written in the current culture: "1.234,5" under es-PY) and show it with
''' thousands separators and TxtMonedaDecimales decimals ("1.234,50"), which CDec reads back.
''' TxtMonedaBase keeps the same amount as the data classes send it to SQL: no thousands
''' separators and a point for decimals ("1234.50"). Empty or unreadable text counts as 0.
''' </summary>
Public Class TxtMoneda
    Inherits TextBox

    Public Sub New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        container.Add(Me)
    End Sub

    ''' <summary>Decimals shown; the screens set it as a number or as text, empty meaning none.</summary>
    Public Property TxtMonedaDecimales As String

    ''' <summary>The amount as SQL reads it, set by TextoSQL and TextoText.</summary>
    Public Property TxtMonedaBase As String = "0"

    ''' <summary>Shows a value that comes from the database (or any number).</summary>
    Public Sub TextoSQL(ByVal valor As Object)
        Mostrar(valor, True)
    End Sub

    ''' <summary>Shows again, formatted, the text the user typed.</summary>
    Public Sub TextoText(ByVal texto As Object)
        Mostrar(texto, False)
    End Sub

    Private Sub Mostrar(ByVal valor As Object, ByVal desdeSql As Boolean)
        Dim decimales As Integer = CInt(Val(TxtMonedaDecimales))
        Dim importe As Decimal = Math.Round(Leer(valor, desdeSql), decimales, MidpointRounding.AwayFromZero)
        Text = importe.ToString("N" & decimales, CultureInfo.CurrentCulture)
        TxtMonedaBase = importe.ToString("F" & decimales, CultureInfo.InvariantCulture)
    End Sub

    ''' <summary>
    ''' Text as SQL Server writes a number (a point before two decimals, or four, no thousands:
    ''' "500000.00") is read as such when it comes to TextoSQL; other text in the current culture.
    ''' </summary>
    Private Shared Function Leer(ByVal valor As Object, ByVal desdeSql As Boolean) As Decimal
        If valor Is Nothing OrElse IsDBNull(valor) Then Return 0
        If Not TypeOf valor Is String Then Return Convert.ToDecimal(valor)
        If desdeSql AndAlso System.Text.RegularExpressions.Regex.IsMatch(CStr(valor).Trim, "^-?\d+\.(\d{1,2}|\d{4,})$") Then
            Return Decimal.Parse(CStr(valor).Trim, CultureInfo.InvariantCulture)
        End If
        Dim importe As Decimal
        Decimal.TryParse(CStr(valor), NumberStyles.Number, CultureInfo.CurrentCulture, importe)
        Return importe
    End Function
End Class
