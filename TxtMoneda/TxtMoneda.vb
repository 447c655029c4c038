Imports System.ComponentModel
Imports System.Globalization

''' <summary>
''' The amount box of the screens. TextoSQL and TextoText read a value (a number, a database
''' value, or text written in the current culture: "1.234,5" under es-PY; TextoSQL also reads text as
''' SQL writes a number, "1234.50", one decimal point and no comma) and show it with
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

    ''' <summary>The amount as SQL reads it, set by TextoSQL and TextoText and by what is typed.</summary>
    Public Property TxtMonedaBase As String = "0"

    ''' <summary>Shows a value that comes from the database (or any number).</summary>
    Public Sub TextoSQL(ByVal valor As Object)
        If TypeOf valor Is String AndAlso CStr(valor).Split("."c).Length = 2 AndAlso Not CStr(valor).Contains(",") Then
            Dim importe As Decimal
            If Decimal.TryParse(CStr(valor), NumberStyles.Number, CultureInfo.InvariantCulture, importe) Then valor = importe
        End If
        Mostrar(valor)
    End Sub

    ''' <summary>Shows again, formatted, the text the user typed.</summary>
    Public Sub TextoText(ByVal texto As Object)
        Mostrar(texto)
    End Sub

    Private Sub Mostrar(ByVal valor As Object)
        Dim decimales As Integer = CInt(Val(TxtMonedaDecimales))
        Dim importe As Decimal = Math.Round(Leer(valor), decimales, MidpointRounding.AwayFromZero)
        Text = importe.ToString("N" & decimales, CultureInfo.CurrentCulture)
        TxtMonedaBase = importe.ToString("F" & decimales, CultureInfo.InvariantCulture)
    End Sub

    ''' <summary>What the user types into the box is the amount too: TxtMonedaBase follows the text.</summary>
    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        Dim decimales As Integer = CInt(Val(TxtMonedaDecimales))
        TxtMonedaBase = Math.Round(Leer(Text), decimales, MidpointRounding.AwayFromZero).ToString("F" & decimales, CultureInfo.InvariantCulture)
        MyBase.OnTextChanged(e)
    End Sub

    ''' <summary>
    ''' The box keeps an amount: after the screen's KeyPress handlers, a typed key that is no part of one
    ''' (a digit, "," "." "-", the "*" of the searches) is dropped; control keys pass.
    ''' </summary>
    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        If Not Char.IsControl(e.KeyChar) AndAlso "0123456789,.-*".IndexOf(e.KeyChar) < 0 Then e.Handled = True
    End Sub

    Private Shared Function Leer(ByVal valor As Object) As Decimal
        If valor Is Nothing OrElse IsDBNull(valor) Then Return 0
        If Not TypeOf valor Is String Then Return Convert.ToDecimal(valor)
        Dim importe As Decimal
        Decimal.TryParse(CStr(valor), NumberStyles.Number, CultureInfo.CurrentCulture, importe)
        Return importe
    End Function
End Class
