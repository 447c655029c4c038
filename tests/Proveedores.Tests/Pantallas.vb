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
    ''' The user's Enter in a box: the box takes the focus (the box left is validated, and keeps the
    ''' focus when its validation is cancelled: then this fails, naming it), gets the text if one
    ''' is given, and its KeyPress gets the Enter, on which the screens move the focus on.
    ''' </summary>
    Public Sub Intro(ByVal caja As Control, Optional ByVal texto As String = Nothing)
        If Not caja.Focus() Then Throw New InvalidOperationException("El foco queda en " & caja.FindForm().ActiveControl.Name)
        If texto IsNot Nothing Then caja.Text = texto
        caja.GetType().GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(caja, {New KeyPressEventArgs(ChrW(13))})
    End Sub

    Private Function TextoDe(ByVal f As Form) As String
        Dim campo As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
        If campo IsNot Nothing Then Return CStr(campo.GetValue(f))
        Return f.Text & ": " & String.Join(" ", f.Controls.OfType(Of Label)().Select(Function(l) l.Text))
    End Function

End Module
