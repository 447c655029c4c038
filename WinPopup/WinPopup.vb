''' <summary>
''' The pop-up the screens show their messages in: a title over the message, painted in the
''' control's colours. Setting WinPopupAutoShow to True shows it in front of the screen, False hides it. With
''' WinPopupAutoHide it goes away by itself after a few seconds; with WinPopupGosth it then
''' fades into the colour behind it, one step every WinPopupGosthSpeed milliseconds.
''' </summary>
Public Class WinPopup
    Inherits UserControl

    Private Const SegundosVisible As Integer = 5
    Private Const PasosDesvanecer As Integer = 20

    Private WithEvents reloj As New Timer
    Private mostrado As Boolean
    Private paso As Integer   ' 0 while shown in full, up to PasosDesvanecer while fading

    Public Property WinPopupTitulo As String = ""
    Public Property WinPopupMensaje As String = ""
    Public Property WinPopupAutoHide As Boolean
    Public Property WinPopupGosth As Boolean
    Public Property WinPopupGosthSpeed As Integer = 25

    Public Property WinPopupAutoShow As Boolean
        Get
            Return mostrado
        End Get
        Set(ByVal value As Boolean)
            mostrado = value
            If DesignMode Then Return
            If value Then Mostrar() Else Visible = False
        End Set
    End Property

    Private Sub Mostrar()
        reloj.Stop()
        paso = 0
        Visible = True
        BringToFront()
        Invalidate()
        If WinPopupAutoHide Then
            reloj.Interval = SegundosVisible * 1000
            reloj.Start()
        End If
    End Sub

    Private Sub reloj_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles reloj.Tick
        If WinPopupGosth AndAlso paso < PasosDesvanecer Then
            paso += 1
            reloj.Interval = Math.Max(1, WinPopupGosthSpeed)
            Invalidate()
            If paso < PasosDesvanecer Then Return
        End If
        reloj.Stop()
        Visible = False
        paso = 0
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim fondo As Color = If(Parent Is Nothing, BackColor, Parent.BackColor)
        Dim resto As Double = 1 - paso / PasosDesvanecer
        e.Graphics.Clear(Mezcla(fondo, BackColor, resto))
        Using pincel As New SolidBrush(Mezcla(fondo, ForeColor, resto)), negrita As New Font(Font, FontStyle.Bold)
            e.Graphics.DrawString(WinPopupTitulo, negrita, pincel, 6, 6)
            Dim alto As Single = negrita.GetHeight(e.Graphics) + 10
            e.Graphics.DrawString(WinPopupMensaje, Font, pincel, New RectangleF(6, alto, Width - 12, Height - alto - 6))
        End Using
    End Sub

    Private Shared Function Mezcla(ByVal desde As Color, ByVal hasta As Color, ByVal parte As Double) As Color
        Return Color.FromArgb(CInt(desde.R + (CInt(hasta.R) - desde.R) * parte),
                              CInt(desde.G + (CInt(hasta.G) - desde.G) * parte),
                              CInt(desde.B + (CInt(hasta.B) - desde.B) * parte))
    End Function

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then reloj.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
