' The methods MDIProveedores calls that no piece of it held, as MDIPROVEEDORES2 (the form it was cloned from) has them.
Partial Public Class MDIProveedores
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens a form as an MDI child and keeps at most one open child per form Name. If a child with
    ''' the same Name already exists, the passed instance is disposed without ever being shown, and
    ''' the existing child gets focus instead.
    ''' </summary>
    Public Sub AbreForm(ByVal formulario As Form)
        ' With no children open, the loop is skipped and the form is always shown.
        If MdiChildren.Length <> 0 Then
            For I As Integer = 0 To MdiChildren.Length - 1
                Dim frm As Form = CType(Me.MdiChildren(I), Form)
                ' Children are matched only by their Name, not by type or instance.
                If frm.Name Is formulario.Name Then
                    formulario.Dispose()
                    frm.Focus()
                    Exit Sub
                End If
            Next
        End If
        ' MdiParent can only be set to a form that is an MDI container, so this must run before
        ' the next line or that assignment throws ArgumentException.
        IsMdiContainer = True
        formulario.MdiParent = Me
        formulario.Show()
        Me.Refresh()
        Return
    End Sub

End Class
