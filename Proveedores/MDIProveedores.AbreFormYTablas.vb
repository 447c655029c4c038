' Menu handlers on an MDI parent form open child maintenance forms only after an access check.
' Each handler creates a new child, writes a module key into the shared ModuloCodigo, and asks
' sentfuncion.Entrar_OpciondeMenu whether the user may enter. A zero result shows a denial box;
' otherwise AbreForm shows the child (or focuses an open one) and Otorgarpermisos_sin_reporte
' receives the child's navigation and edit buttons along with the user, system and company codes.
' texto fills the status labels from Principal and from the executable's last write time.
Imports MetroFramework
Partial Public Class MDIProveedores
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Keeps a single visible child per form Name. The loop walks the current MDI children and
    ''' compares each Name with the candidate's Name using Is. When one passes, the candidate
    ''' instance is disposed, the existing child gets focus and nothing new is shown.
    ''' </summary>
    Public Sub AbreForm(ByVal formulario As Form)
        ' With no children the check fails, and control goes straight to showing the candidate as
        ' a new child.
        If MdiChildren.Length <> 0 Then
            For I As Integer = 0 To MdiChildren.Length - 1
                Dim frm As Form = CType(Me.MdiChildren(I), Form)
                If frm.Name Is formulario.Name Then
                    ' The new instance is disposed here because it will never be shown. Exit Sub
                    ' then skips the code below that would attach it to this parent.
                    formulario.Dispose()
                    frm.Focus()
                    Exit Sub
                End If
            Next
        End If
        ' The parent must be an MDI container before a form's MdiParent is set to it, or Windows
        ' Forms rejects the assignment, so this line has to stay ahead of the next one.
        IsMdiContainer = True
        formulario.MdiParent = Me
        formulario.Show()
        Me.Refresh()
        Return
    End Sub


    Private Sub texto()
        lblDatosSucursal.Text = Principal.SucDescripcion.Trim
        lblUsuario.Text = Principal.UsuDescripcion.Trim
        lblEmpresa.Text = Principal.EmpDescripcion.Trim
        ' The version label shows the executable's last write time, formatted by CDate's string
        ' conversion under the current culture, not a version number.
        Me.lblVersion.Text = "Elrivo - Proveedores - Versión: " & CDate(System.IO.File.GetLastWriteTime(Application.ExecutablePath))
    End Sub

    ''' <summary>
    ''' ModuloCodigo is overwritten on each menu click. The same key feeds the entry check and the
    ''' permission call, so a handler must set it before either call.
    ''' </summary>
    Private Sub ProveedoresToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProveedoresToolStripMenuItem1.Click
        Dim Op As New Proveedor
        ModuloCodigo  = "Proveedor"
        ' A zero return denies entry and the child is never shown; the unused instance simply goes
        ' out of scope. Style 16 is the critical icon and 64, below, is the information icon.
        If sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", 16, "Control de Acceso")
        Else
            ' The child is shown before permissions run, so the buttons handed over are controls
            ' of the instance just created.
            AbreForm(Op)
            ' The four table names are fixed strings shared by every handler. Only the module key
            ' and the form type change from one handler to the next. A False result only raises a
            ' message; the opened form stays open.
            If sentfuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Op.cmdAnterior, Op.cmdPrimero, Op.cmdSiguiente, Op.cmdUltimo, Op.cmdEliminar, Op.cmdBuscar, Op.cmdNuevo, Op.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", 64, "Error")
            End If
        End If
    End Sub

#Region "MENU ARCHIVOS"
    ''' <summary>
    ''' Every handler in this region follows the pattern of the Proveedor handler above, differing
    ''' only in the form type and the module key.
    ''' </summary>
    Private Sub PaísToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PaísToolStripMenuItem.Click
        Dim Op As New Pais
        ModuloCodigo = "Pais"
        If sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", 16, "Control de Acceso")
        Else
            AbreForm(Op)
            If sentfuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Op.cmdAnterior, Op.cmdPrimero, Op.cmdSiguiente, Op.cmdUltimo, Op.cmdEliminar, Op.cmdBuscar, Op.cmdNuevo, Op.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", 64, "Error")
            End If
        End If
    End Sub
    Private Sub DepartamentoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DepartamentoToolStripMenuItem.Click
        Dim Op As New Departamento
        ModuloCodigo = "Departamento"
        If sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", 16, "Control de Acceso")
        Else
            AbreForm(Op)
            If sentfuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Op.cmdAnterior, Op.cmdPrimero, Op.cmdSiguiente, Op.cmdUltimo, Op.cmdEliminar, Op.cmdBuscar, Op.cmdNuevo, Op.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", 64, "Error")
            End If
        End If
    End Sub
    Private Sub CiudadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CiudadToolStripMenuItem.Click
        Dim Op As New Ciudad
        ModuloCodigo = "Ciudad"
        If sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", 16, "Control de Acceso")
        Else
            AbreForm(Op)
            If sentfuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Op.cmdAnterior, Op.cmdPrimero, Op.cmdSiguiente, Op.cmdUltimo, Op.cmdEliminar, Op.cmdBuscar, Op.cmdNuevo, Op.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", 64, "Error")
            End If
        End If
    End Sub
    Private Sub ZonaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZonaToolStripMenuItem.Click
        Dim Op As New Zona
        ModuloCodigo = "Zona"
        If sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", 16, "Control de Acceso")
        Else
            AbreForm(Op)
            If sentfuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Op.cmdAnterior, Op.cmdPrimero, Op.cmdSiguiente, Op.cmdUltimo, Op.cmdEliminar, Op.cmdBuscar, Op.cmdNuevo, Op.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", 64, "Error")
            End If
        End If
    End Sub
    Private Sub SucursalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SucursalToolStripMenuItem.Click
        Dim Op As New Sucursal
        ModuloCodigo = "Sucursal"
        If sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", 16, "Control de Acceso")
        Else
            AbreForm(Op)
            If sentfuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Op.cmdAnterior, Op.cmdPrimero, Op.cmdSiguiente, Op.cmdUltimo, Op.cmdEliminar, Op.cmdBuscar, Op.cmdNuevo, Op.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", 64, "Error")
            End If
        End If
    End Sub

    Private Sub ConceptosDeNotasDeCréditoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConceptosDeNotasDeCréditoToolStripMenuItem.Click
        Dim Op As New Concepto
        ' This key contains spaces and is passed unchanged to both calls.
        ModuloCodigo  = "Concepto Nota de Credito"
        If sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", 16, "Control de Acceso")
        Else
            AbreForm(Op)
            ' cmdbuscar is the same member as cmdBuscar, because Visual Basic identifiers are
            ' case-insensitive.
            If sentfuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Op.cmdAnterior, Op.cmdPrimero, Op.cmdSiguiente, Op.cmdUltimo, Op.cmdEliminar, Op.cmdbuscar, Op.cmdNuevo, Op.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", 64, "Error")
            End If
        End If
    End Sub
    Private Sub IvaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IvaToolStripMenuItem.Click
        Dim Op As New Iva
        ModuloCodigo  = "Iva"
        If sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", 16, "Control de Acceso")
        Else
            AbreForm(Op)
            If sentfuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Op.cmdAnterior, Op.cmdPrimero, Op.cmdSiguiente, Op.cmdUltimo, Op.cmdEliminar, Op.cmdBuscar, Op.cmdNuevo, Op.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", 64, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' This is the last handler, and it follows the same check, open and grant sequence as the
    ''' others.
    ''' </summary>
    Private Sub ResponsableToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponsableToolStripMenuItem.Click
        Dim Op As New Responsable
        ModuloCodigo  = "Responsable"
        If sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", 16, "Control de Acceso")
        Else
            AbreForm(Op)
            If sentfuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Op.cmdAnterior, Op.cmdPrimero, Op.cmdSiguiente, Op.cmdUltimo, Op.cmdEliminar, Op.cmdBuscar, Op.cmdNuevo, Op.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", 64, "Error")
            End If
        End If
    End Sub

#End Region
End Class
