Imports System.ComponentModel
Imports System.Globalization

''' <summary>
''' The date box of the screens. The user types the date as dd/MM/yyyy (one-digit day and month
''' and a two-digit year are accepted too), or "*" for today's date. FechaCadena gives it back as
''' dd/MM/yyyy, as the SQL casts it to DATETIME and CDate reads it under es-PY, and is empty when
''' the box holds no date; FechaDate is then 01/01/1900. Mensaje is what the screens show after
''' the box: "0" (nothing to show) unless the text is no date or "*" has just set today's date.
''' </summary>
Public Class Fecha
    Inherits TextBox

    Private Shared ReadOnly Formatos As String() = {"d/M/yyyy", "d/M/yy"}
    Private Shared ReadOnly SinFecha As New Date(1900, 1, 1)
    Private aviso As String = "0"

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property FechaCadena As String
        Get
            Dim dia As Date
            If Not Leer(dia) Then Return ""
            Return dia.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
        End Get
    End Property

    Public Property FechaDate As Date
        Get
            Dim dia As Date
            If Not Leer(dia) Then Return SinFecha
            Return dia
        End Get
        Set(ByVal value As Date)
            Text = value.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Mensaje As String
        Get
            Dim dia As Date
            If Text.Trim() <> "" AndAlso Not Leer(dia) Then
                Return "Fecha incorrecta: ingrese la fecha como dd/mm/aaaa"
            End If
            Return aviso
        End Get
    End Property

    Private Function Leer(ByRef dia As Date) As Boolean
        Return Date.TryParseExact(Text.Trim(), Formatos, CultureInfo.InvariantCulture, DateTimeStyles.None, dia)
    End Function

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        aviso = "0"
        MyBase.OnTextChanged(e)
    End Sub

    ''' <summary>"*" writes today's date instead of the character; the screen's handler still runs.</summary>
    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        If e.KeyChar = "*"c AndAlso Not [ReadOnly] Then
            FechaDate = Today
            aviso = "Fecha del día"
            e.Handled = True
        End If
        MyBase.OnKeyPress(e)
    End Sub
End Class
