' Stand-in for the LaMarvin ColorPicker control (namespace LaMarvin.Windows.Forms): a swatch of its
' colour, with its text beside it when TextDisplayed is on, that raises ColorChanged when the colour
' changes. The screens paint their gradient background from a pair of these.

Namespace Global.LaMarvin.Windows.Forms

    Public Class ColorPicker
        Inherits Control

        Private elColor As Color = Color.Black
        Private verTexto As Boolean = True

        Public Event ColorChanged As EventHandler

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property Color As Color
            Get
                Return elColor
            End Get
            Set(ByVal value As Color)
                If value = elColor Then Return
                elColor = value
                Invalidate()
                RaiseEvent ColorChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property TextDisplayed As Boolean
            Get
                Return verTexto
            End Get
            Set(ByVal value As Boolean)
                verTexto = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim muestra = If(verTexto, New Rectangle(0, 0, Height, Height), ClientRectangle)
            Using pincel As New SolidBrush(elColor)
                e.Graphics.FillRectangle(pincel, muestra)
            End Using
            If verTexto Then
                TextRenderer.DrawText(e.Graphics, Text, Font, New Rectangle(Height + 2, 0, Width - Height - 2, Height),
                                      ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left)
            End If
        End Sub
    End Class

End Namespace
