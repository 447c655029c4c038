''' <summary>
''' The account-code box of the screens. Mask lays out the account's levels: each "#" is a
''' digit and each "&amp;" the "." between two levels, so with "#&amp;##&amp;##&amp;##&amp;###" SetText("1010203001")
''' shows "1.01.02.03.001". Cuenta is the account number back without the mask (its digits, "0"
''' when there are none), as PLANCUENTAS.NUMPLANCUENTA is looked up. Reset = True empties it.
''' </summary>
Public Class TxtConta
    Inherits TextBox

    Private mascara As String = ""
    Private vaciar As Boolean

    ''' <summary>Setting it, even to the same mask, lays out again the digits in the box.</summary>
    Public Property Mask As String
        Get
            Return mascara
        End Get
        Set(ByVal value As String)
            mascara = If(value, "")
            If Digitos(Text) <> "" Then SetText(Text)
        End Set
    End Property

    Public Property NivelCuenta As Long

    Public Property Reset As Boolean
        Get
            Return vaciar
        End Get
        Set(ByVal value As Boolean)
            vaciar = value
            If value Then Text = ""
        End Set
    End Property

    Public Property Cuenta As String
        Get
            Dim numero As String = Digitos(Text)
            Return If(numero = "", "0", numero)
        End Get
        Set(ByVal value As String)
            SetText(value)
        End Set
    End Property

    ''' <summary>Shows an account number (with or without its separators) under the mask.</summary>
    Public Sub SetText(ByVal texto As String)
        Dim numero As String = Digitos(texto)
        Dim resultado As New System.Text.StringBuilder
        Dim usados As Integer = 0
        For Each c As Char In mascara
            If usados = numero.Length Then Exit For
            If c = "#"c Then
                resultado.Append(numero(usados))
                usados += 1
            Else
                resultado.Append(If(c = "&"c, "."c, c))
            End If
        Next
        Text = resultado.ToString() & numero.Substring(usados)
    End Sub

    Private Shared Function Digitos(ByVal texto As String) As String
        Return New String((If(texto, "")).Where(AddressOf Char.IsDigit).ToArray())
    End Function
End Class
