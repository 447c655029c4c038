''' <summary>
''' A button of the flat screens that takes OnHoverBackground, OnHoverForeColor and OnHoverFont
''' while the mouse is over it and gives its own back when the mouse leaves. An empty colour or
''' Nothing leaves that one unchanged.
''' </summary>
Public Class CustomButton
    Inherits Button

    Private fondoPropio, colorLetraPropio As Color
    Private fuentePropia As Font

    Public Property OnHoverBackground As Color = Color.Empty
    Public Property OnHoverForeColor As Color = Color.Empty
    Public Property OnHoverFont As Font

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        fondoPropio = BackColor
        colorLetraPropio = ForeColor
        fuentePropia = Font
        If OnHoverBackground <> Color.Empty Then BackColor = OnHoverBackground
        If OnHoverForeColor <> Color.Empty Then ForeColor = OnHoverForeColor
        If OnHoverFont IsNot Nothing Then Font = OnHoverFont
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        If fuentePropia IsNot Nothing Then
            BackColor = fondoPropio
            ForeColor = colorLetraPropio
            Font = fuentePropia
        End If
        MyBase.OnMouseLeave(e)
    End Sub
End Class
