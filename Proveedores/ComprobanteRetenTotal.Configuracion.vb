' The screen's own events that no piece handled (Load, Closing, Resize, the colour pickers), from
' ComprobanteRetencionTesakaRenta.Configuracion.vb, the screen cloned from this one, adapted to its controls.
Imports System.Xml

Partial Public Class ComprobanteRetenTotal
    Inherits System.Windows.Forms.Form

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Me.Refresh()
        color1 = Me.TopLeftColor.Color.Name.ToString
        color2 = Me.BottomRightColor.Color.Name.ToString
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim brush As Brush
        Try
            brush = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            If Not brush Is Nothing Then brush.Dispose()
        End Try
    End Sub

    Private Sub ComprobanteRetenTotal_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub

    Sub Configuraciones()
        Dim Archivo As New IO.FileInfo(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) + "\ElriVo.xml")
        Dim Documento As New XmlDocument()
        Documento.Load(Archivo.FullName)
        For Each Nodo As XmlNode In Documento("configuration")("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = "ComprobanteRetenColor1" Then Me.TopLeftColor.Color = LeerColor(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                If Nodo.Attributes.GetNamedItem("key").Value = "ComprobanteRetenColor2" Then Me.BottomRightColor.Color = LeerColor(Nodo.Attributes.GetNamedItem("value").Value.ToString)
            End If
        Next
    End Sub

    Private Sub ComprobanteRetenTotal_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim Archivo As New IO.FileInfo(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) + "\ElriVo.xml")
        Dim Documento As New XmlDocument()
        Documento.Load(Archivo.FullName)
        For Each Nodo As XmlNode In Documento("configuration")("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = "ComprobanteRetenColor1" Then Nodo.Attributes.GetNamedItem("value").Value = color1
                If Nodo.Attributes.GetNamedItem("key").Value = "ComprobanteRetenColor2" Then Nodo.Attributes.GetNamedItem("value").Value = color2
            End If
        Next
        Documento.Save(Archivo.FullName)
    End Sub

    ''' <summary>
    ''' The credit-note table gets its columns (nothing else makes them), then the screen shows the
    ''' company's first voucher with the toolbar in browse mode.
    ''' </summary>
    Private Sub ComprobanteRetenTotal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        MakeTablePagoRetenNc()
        Configuraciones()
        Botones(False)
        Primero()
        Me.cmdNuevo.Focus()
    End Sub

End Class
