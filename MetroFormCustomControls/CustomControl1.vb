''' <summary>
''' A label of the flat screens with a one-pixel border in BorderColor; Color.Empty draws none.
''' </summary>
Public Class CustomControl1
    Inherits Label

    Public Property BorderColor As Color = Color.Empty

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        If BorderColor <> Color.Empty Then
            Using lapiz As New Pen(BorderColor)
                e.Graphics.DrawRectangle(lapiz, 0, 0, Width - 1, Height - 1)
            End Using
        End If
    End Sub
End Class
