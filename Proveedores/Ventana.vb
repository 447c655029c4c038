Imports System.IO
Imports System.Reflection
Imports System.Xml

''' <summary>
''' The settings of the screens with a coloured background (ActivoFijo, OrdenCompraProveedores), kept
''' in ElriVo.xml beside the program under the screen's name: the window state ("1" maximised) and
''' the two colours of the gradient (name & "Color1", name & "Color2").
''' </summary>
Friend Module Ventana

    ''' <summary>Reads the settings into the screen, or, with guardar, writes the screen's back.</summary>
    Friend Sub Configuraciones(ByVal formulario As Form, ByVal arriba As LaMarvin.Windows.Forms.ColorPicker, ByVal abajo As LaMarvin.Windows.Forms.ColorPicker, ByVal guardar As Boolean)
        Dim archivo As String = Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location) & "\ElriVo.xml"
        Dim docXML As New XmlDocument
        docXML.Load(archivo)
        For Each nodo As XmlNode In docXML("configuration")("Usuario")
            If nodo.Name <> "add" Then Continue For
            Dim valor As XmlNode = nodo.Attributes.GetNamedItem("value")
            Select Case nodo.Attributes.GetNamedItem("key").Value
                Case formulario.Name
                    If guardar Then
                        valor.Value = If(formulario.WindowState = FormWindowState.Maximized, "1", "0")
                    Else
                        formulario.WindowState = If(valor.Value = "1", FormWindowState.Maximized, FormWindowState.Normal)
                    End If
                Case formulario.Name & "Color1"
                    If guardar Then valor.Value = arriba.Color.Name Else arriba.Color = LeerColor(valor.Value)
                Case formulario.Name & "Color2"
                    If guardar Then valor.Value = abajo.Color.Name Else abajo.Color = LeerColor(valor.Value)
            End Select
        Next
        If guardar Then docXML.Save(archivo)
    End Sub

    ''' <summary>The colour a setting holds: Color.Name gives a known colour's name, or the ARGB value in hex for another.</summary>
    Friend Function LeerColor(ByVal valor As String) As Color
        Dim c As Color = Color.FromName(valor)
        Dim argb As Integer
        If Not c.IsKnownColor AndAlso Integer.TryParse(valor, Globalization.NumberStyles.HexNumber, Globalization.CultureInfo.InvariantCulture, argb) Then
            c = Color.FromArgb(argb)
        End If
        Return c
    End Function

    ''' <summary>Paints the screen's background with the diagonal gradient of its two colours.</summary>
    Friend Sub PintarFondo(ByVal formulario As Form, ByVal arriba As LaMarvin.Windows.Forms.ColorPicker, ByVal abajo As LaMarvin.Windows.Forms.ColorPicker, ByVal e As PaintEventArgs)
        Dim area As Rectangle = formulario.ClientRectangle
        If area.Width = 0 OrElse area.Height = 0 Then Exit Sub
        Using brocha As New Drawing2D.LinearGradientBrush(area, arriba.Color, abajo.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brocha, area)
        End Using
    End Sub

End Module
