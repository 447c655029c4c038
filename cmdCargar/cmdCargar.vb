Imports System.ComponentModel

''' <summary>
''' The "load" image button of the screens: a picture the screens fill with their own image and
''' whose Click they handle. The designers create it on the form's component container.
''' </summary>
Public Class cmdCargar
    Inherits PictureBox

    Public Sub New(ByVal container As IContainer)
        container.Add(Me)
    End Sub
End Class
