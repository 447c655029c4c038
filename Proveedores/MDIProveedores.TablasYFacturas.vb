' Menu handlers on the supplier MDI form. Each one opens a maintenance form for a lookup table, or
' for supplier invoices to pay, after two access checks. Each handler first stores a module name
' in the shared ModuloCodigo. It then asks sentfuncion.Entrar_OpciondeMenu whether user UsuCodigo
' may enter that module for company EmpCodigo and system NumSistemas. A result of 0 stops with an
' "Acceso Denegado" message. Otherwise Otorgarpermisos_sin_reporte receives the module, the
' permission table names and the form's navigation, search, new, modify and delete buttons. A
' False result shows a message.
Imports MetroFramework
Partial Public Class MDIProveedores
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the order-responsible maintenance form. The other table handlers below follow the same
    ''' steps with a different form and module name.
    ''' </summary>
    Private Sub ResponsableDeOrdenCompraToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ResponsableDeOrdenCompraToolStripMenuItem.Click
        Dim frm As New ResponsableOrdenCompra()
        ' ModuloCodigo is shared state, and both checks below read it. The module name chosen here
        ' therefore decides which permissions are looked up for entry and for the buttons.
        ModuloCodigo = "Responsable Orden de Compra"
        ' Only a result of exactly 0 counts as denied. Any other value falls through to the Else
        ' branch and opens the form.
        If sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            ' AbreForm opens the form before its buttons are passed on. The permission call
            ' therefore works on a form that is already open.
            AbreForm(frm)
            ' A False result only shows a message. The form stays open, and the handler does
            ' nothing further with it.
            If sentfuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdbuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    Private Sub LugarDeOrigenDeOrdenDeCompraToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LugarDeOrigenDeOrdenDeCompraToolStripMenuItem.Click
        Dim frm As New OrdenCompraOrigen()
        ' The stored module name differs in wording from the form's class name. The permission
        ' lookups use this string, not the class name.
        ModuloCodigo = "Lugar Emision Orden de Compra"
        If sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frm)
            If sentfuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdbuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    Private Sub TipoDeComprobanteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipoDeComprobanteToolStripMenuItem.Click
        Dim frm As New TipoComprobante
        ' This code is the string checked for the voucher-type form. Any rename must keep it in
        ' step with whatever the permission lookups compare it against.
        ModuloCodigo = "Tipos de Comprobante"
        If sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frm)
            ' The search button is spelled cmdBuscar here and cmdbuscar in other handlers. Visual
            ' Basic identifiers ignore case, so both spellings name the same member.
            If sentfuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    Private Sub TipoDeFormaDePagoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipoDeFormaDePagoToolStripMenuItem.Click
        Dim frm As New TipoPago
        ' Module names here match the class names, such as "TipoPago", unlike the longer phrases
        ' used in the first three handlers.
        ModuloCodigo = "TipoPago"
        If sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frm)
            If sentfuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    Private Sub TipoDeTarjetaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipoDeTarjetaToolStripMenuItem.Click
        Dim frm As New tipotarjeta
        ' The class is written tipotarjeta in lower case. Visual Basic resolves it to the same
        ' type regardless of casing.
        ModuloCodigo = "TipoTarjeta"
        If sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frm)
            If sentfuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdbuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    Private Sub TipoDeRetenciónToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipoDeRetenciónToolStripMenuItem.Click
        Dim frm As New TipoRetencion
        ' The withholding-type form follows the same check, open, then permission order.
        ModuloCodigo = "TipoRetencion"
        If sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frm)
            If sentfuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdbuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    Private Sub TipoDeGastosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipoDeGastosToolStripMenuItem.Click
        Dim frm As New TipoGasto
        ' The expense-type form uses the module name "TipoGasto" for both checks.
        ModuloCodigo = "TipoGasto"
        If sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frm)
            If sentfuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdbuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    Private Sub MonedasToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonedasToolStripMenuItem.Click
        Dim frm As New Monedas
        ' Currencies use the module name "Monedas" for both checks.
        ModuloCodigo = "Monedas"
        If sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frm)
            If sentfuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    Private Sub FacturasAPagarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FacturasAPagarToolStripMenuItem.Click
        ' The invoices-to-pay form is built before the access check. Its buttons must exist when
        ' they are passed to the permission call below.
        Dim frm As New DebitosProveedores


        ModuloCodigo = "DebitosProveedores"
        If sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            ' An early Return replaces the Else nesting used above. When access is denied, nothing
            ' below runs and the form is never shown.
            Return
        End If


        ' This handler applies button permissions before the form is displayed, not after as the
        ' table handlers do. A False result shows a message, but execution continues and the form
        ' still opens.
        If sentfuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If

        ' ShowDialog opens the form modally instead of through AbreForm. This handler blocks until
        ' the user closes it.
        frm.ShowDialog()
        ' A form shown with ShowDialog is hidden rather than disposed when closed. The explicit
        ' Dispose releases it once the dialog returns.
        frm.Dispose()

    End Sub

End Class
