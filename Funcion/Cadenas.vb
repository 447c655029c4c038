''' <summary>String helpers shared by the data classes and the screens.</summary>
Public Class Cadenas

    ''' <summary>Returns the text with every occurrence of buscar replaced; Nothing gives an empty string.</summary>
    Public Shared Function Reemplazar(ByVal texto As String, ByVal buscar As String, ByVal reemplazo As String) As String
        Return If(texto, String.Empty).Replace(buscar, reemplazo)
    End Function

    ''' <summary>How many times caracter occurs in texto (without overlapping); 0 for an empty text.</summary>
    Public Shared Function CountOccurrences(ByVal texto As String, ByVal caracter As String) As Integer
        If String.IsNullOrEmpty(texto) OrElse String.IsNullOrEmpty(caracter) Then Return 0
        Return (texto.Length - texto.Replace(caracter, String.Empty).Length) \ caracter.Length
    End Function

End Class
