Imports System.Reflection

''' <summary>
''' Drives the screens as a user would: clicks their buttons (the image buttons too) and answers the
''' modal windows they open (message boxes, frmMensaje, ...), keeping what each one said.
''' </summary>
Public Module Pantallas

    ''' <summary>Raises the control's Click as a click of the user would (also on a PictureBox button).</summary>
    Public Sub Clic(ByVal control As Object)
        If TypeOf control Is ToolStripItem Then
            DirectCast(control, ToolStripItem).PerformClick()
        Else
            control.GetType().GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {GetType(EventArgs)}, Nothing).Invoke(control, {EventArgs.Empty})
        End If
    End Sub

    ''' <summary>
    ''' Runs the action; each modal window that opens meanwhile is answered with the given result and
    ''' closed, and disposed once the action is over (a closed modal window is not, and its finalizer would
    ''' lay out its disposed owner). Returns what those windows said (a message box's text, or a form's caption and labels).
    ''' </summary>
    Public Function Dialogos(ByVal accion As Action, Optional ByVal respuesta As DialogResult = DialogResult.OK) As List(Of String)
        Dim dichos As New List(Of String)
        Dim abiertas As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim respondidas As New HashSet(Of Form)
        Dim reloj As New Timer With {.Interval = 50}
        AddHandler reloj.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If abiertas.Contains(f) OrElse Not f.Modal Then Continue For
                                       dichos.Add(TextoDe(f))
                                       respondidas.Add(f)
                                       f.DialogResult = respuesta
                                   Next
                               End Sub
        reloj.Start()
        Try
            accion()
        Finally
            reloj.Stop()
            reloj.Dispose()
            For Each f As Form In respondidas
                f.Dispose()
            Next
        End Try
        Return dichos
    End Function

    ''' <summary>
    ''' The "*" search of a box as the user makes it: the box takes the focus and gets the key, and in the
    ''' search window that opens the text is typed in its filter and Enter picks the row found.
    ''' </summary>
    Public Sub BuscarConAsterisco(ByVal caja As Control, ByVal texto As String)
        caja.Focus()
        Dim reloj As New Timer With {.Interval = 50}
        AddHandler reloj.Tick, Sub()
                                   Dim busqueda As Buscador = Application.OpenForms.OfType(Of Buscador)().FirstOrDefault(Function(f) f.Visible)
                                   If busqueda Is Nothing Then Exit Sub
                                   reloj.Stop()
                                   busqueda.Controls.OfType(Of TextBox)().Single().Text = texto
                                   GetType(Buscador).GetMethod("ProcessCmdKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(busqueda, {New Message(), Keys.Enter})
                               End Sub
        reloj.Start()
        Try
            caja.GetType().GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(caja, {New KeyPressEventArgs("*"c)})
        Finally
            reloj.Stop()
            reloj.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The named columns of the first row of a table in the last report the printer stand-in printed
    ''' (Impresora.txt beside the tests: "--- TABLE", a heading line, then its rows, tab-separated).
    ''' </summary>
    Public Function UltimoImpreso(ByVal tabla As String, ByVal ParamArray columnas() As String) As String()
        Dim lineas() As String = IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Impresora.txt"))
        Dim i As Integer = Array.LastIndexOf(lineas, "--- " & tabla)
        Dim cabecera() As String = lineas(i + 1).Split(ControlChars.Tab)
        Dim fila() As String = lineas(i + 2).Split(ControlChars.Tab)
        Return columnas.Select(Function(c) fila(Array.IndexOf(cabecera, c))).ToArray()
    End Function

    Private Function TextoDe(ByVal f As Form) As String
        Dim campo As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
        If campo IsNot Nothing Then Return CStr(campo.GetValue(f))
        Return f.Text & ": " & String.Join(" ", f.Controls.OfType(Of Label)().Select(Function(l) l.Text))
    End Function

End Module
