' Menu handlers on the provider MDI window open the payroll, voucher-range and invoice-report
' screens behind a two-step check. Each handler first writes a module name to
' Principal.ModuloCodigo, then asks sentfuncion.Entrar_OpciondeMenu whether the user may enter; a
' zero result shows an access-denied box and opens nothing. When entry is allowed, the screen's
' buttons go to a permission routine. The payroll and voucher-range screens pass eight navigation
' and edit buttons to Otorgarpermisos_sin_reporte, while report screens pass only cmdMostrar to
' Otorgarpermisos_reportes. A False result from either routine only raises an informational
' message, and the screen is still opened.
Imports System.Data.SqlClient
Partial Public Class MDIProveedores
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens Planilla modally. The permission routine runs before ShowDialog because ShowDialog
    ''' blocks until the user closes the form, so button states set afterwards would never be seen.
    ''' </summary>
    Private Sub CargaDePlanillaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CargaDePlanillaToolStripMenuItem.Click
        Dim Salirf As New Planilla

        ' The module name is set before either check runs, and both checks below receive
        ' ModuloCodigo as the module argument.
        Principal.ModuloCodigo = "Planilla"
        ' Zero means entry is refused. Any other value continues, and the form instance created
        ' above is then configured and shown.
        If sentfuncion.Entrar_OpciondeMenu(Principal.UsuCodigo, ModuloCodigo, Principal.EmpCodigo, Principal.NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            'CONTROL DE PERMISOS POR USUARIO
            If sentfuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, _
                                     "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                                     Salirf.cmdAnterior, Salirf.cmdPrimero, Salirf.cmdSiguiente, Salirf.cmdUltimo, _
                                     Salirf.cmdEliminar, Salirf.cmdBuscar, Salirf.cmdNuevo, Salirf.cmdModificar, Principal.EmpCodigo) Then
            Else
                ' The Then branch is empty, so a True result needs no action. False only informs
                ' the user, and execution still reaches ShowDialog below.
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
            Salirf.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so the handler releases
            ' it explicitly once the dialog returns.
            Salirf.Dispose()
        End If
    End Sub

    Private Sub ConsultaDePlanillaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConsultaDePlanillaToolStripMenuItem.Click
        Dim Salirf As New DebitosPlanilla

        Principal.ModuloCodigo = "Consulta de Planilla"
        If sentfuncion.Entrar_OpciondeMenu(Principal.UsuCodigo, ModuloCodigo, Principal.EmpCodigo, Principal.NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            ' Set before ShowDialog so the value is already in place when the dialog loads. This
            ' is the only handler here that sets it.
            Salirf.CondicionNuevo = 0
            'CONTROL DE PERMISOS POR USUARIO
            If sentfuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, _
                                     "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                                     Salirf.cmdAnterior, Salirf.cmdPrimero, Salirf.cmdSiguiente, Salirf.cmdUltimo, _
                                     Salirf.cmdEliminar, Salirf.cmdBuscar, Salirf.cmdNuevo, Salirf.cmdModificar, Principal.EmpCodigo) Then
            Else
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
            Salirf.ShowDialog()
            Salirf.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' RaltetixPlanilla is opened through AbreForm instead of ShowDialog, and the permission
    ''' routine is applied to the same instance after AbreForm returns.
    ''' </summary>
    Private Sub PagoDePlanillaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PagoDePlanillaToolStripMenuItem.Click
        ' This stand-alone button fills the ninth button argument of Otorgarpermisos_sin_reporte,
        ' where the other handlers pass the form's cmdModificar. It is not added to any form here,
        ' so the routine's setting for that slot lands on a control outside RaltetixPlanilla.
        Dim cmdnuevoraltetixplanilla As New MetroFormCustomControls.CustomButton
        Dim Salir As New RaltetixPlanilla

        Principal.ModuloCodigo = "Pagos de Planilla"
        If sentfuncion.Entrar_OpciondeMenu(Principal.UsuCodigo, ModuloCodigo, Principal.EmpCodigo, Principal.NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            ' Opening comes before the permission call in this handler. It follows the opposite
            ' order from the two modal payroll handlers above.
            AbreForm(Salir)
            'CONTROL DE PERMISOS POR USUARIO
            If sentfuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, _
                                     "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                                     Salir.cmdAnterior, Salir.cmdPrimero, Salir.cmdSiguiente, Salir.cmdUltimo, _
                                     Salir.cmdEliminar, Salir.cmdBuscar, Salir.cmdNuevo, cmdnuevoraltetixplanilla, Principal.EmpCodigo) Then
            Else
                ' The message does not close the screen that AbreForm already opened.
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    Private Sub GeneraciónMasivaTesakaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Voucher-range screen. It uses the AbreForm-then-permissions order and passes all eight of
    ''' the form's own buttons.
    ''' </summary>
    Private Sub RangoDeComprobanteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RangoDeComprobantesToolStripMenuItem.Click
        Dim Salirf As New RangodeComprobantes

        Principal.ModuloCodigo = "Rango de Comprobantes"
        If sentfuncion.Entrar_OpciondeMenu(Principal.UsuCodigo, ModuloCodigo, Principal.EmpCodigo, Principal.NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(Salirf)
            ' cmdbuscar refers to the same member as cmdBuscar, because Visual Basic names are
            ' case-insensitive.
            If sentfuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, _
                                                "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                                                Salirf.cmdAnterior, Salirf.cmdPrimero, Salirf.cmdSiguiente, Salirf.cmdUltimo, _
                                                Salirf.cmdEliminar, Salirf.cmdbuscar, Salirf.cmdNuevo, Salirf.cmdModificar, Principal.EmpCodigo) Then
            Else
                ' As in the other handlers, a refused permission call leaves the already-opened
                ' form in place.
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If

        End If
    End Sub

    ''' <summary>
    ''' Currency-quote listing. It is a report screen, so only its cmdMostrar button is handed to
    ''' Otorgarpermisos_reportes.
    ''' </summary>
    Private Sub CotizaciónDeMonedasToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CotizaciónDeMonedasToolStripMenuItem.Click
        Dim Salir As New RangoMonedaCotizacion

        Principal.ModuloCodigo = "Listado de Cotización de Monedas"
        If sentfuncion.Entrar_OpciondeMenu(Principal.UsuCodigo, ModuloCodigo, Principal.EmpCodigo, Principal.NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            ' The report screen is opened before its single cmdMostrar button is passed to the
            ' report permission routine.
            AbreForm(Salir)
            'CONTROL DE PERMISOS POR USUARIO
            If sentfuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, _
                                                "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                                                Salir.cmdMostrar, Principal.EmpCodigo) Then
            Else
                ' A False result only informs the user. RangoMonedaCotizacion stays open either
                ' way.
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Invoice summary by date. It follows the same report pattern, keyed by the module name set
    ''' below.
    ''' </summary>
    Private Sub ResumenPorFechaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResumenPorFechaToolStripMenuItem.Click
        Dim Salir As New RangoResumenFacturas

        ' Each report handler writes its own distinct module name. Two handlers sharing a string
        ' would receive the same entry and permission answers.
        Principal.ModuloCodigo = "Resumen de Facturas por Fecha"
        If sentfuncion.Entrar_OpciondeMenu(Principal.UsuCodigo, ModuloCodigo, Principal.EmpCodigo, Principal.NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(Salir)
            'CONTROL DE PERMISOS POR USUARIO
            If sentfuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, _
                                                "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                                                Salir.cmdMostrar, Principal.EmpCodigo) Then
            Else
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' VAT summary report. It uses the same entry check, AbreForm call and cmdMostrar-only
    ''' permission call as the other report handlers.
    ''' </summary>
    Private Sub ResumenDeIvaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResumenIVAToolStripMenuItem.Click
        Dim Salir As New RangoResumenIVA

        Principal.ModuloCodigo = "Resumen de IVA en Facturas"
        If sentfuncion.Entrar_OpciondeMenu(Principal.UsuCodigo, ModuloCodigo, Principal.EmpCodigo, Principal.NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(Salir)
            'CONTROL DE PERMISOS POR USUARIO
            If sentfuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, _
                                                "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                                                Salir.cmdMostrar, Principal.EmpCodigo) Then
            Else
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Invoice summary by expense type. It follows the same report pattern and module-name step as
    ''' the handlers above.
    ''' </summary>
    Private Sub ResumenPorTipoDeGastoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResumenPorTipoDeGastoToolStripMenuItem.Click
        Dim Salir As New RangoFacturasTipoGasto

        Principal.ModuloCodigo = "Resumen de Facturas por Tipo de Gasto"
        If sentfuncion.Entrar_OpciondeMenu(Principal.UsuCodigo, ModuloCodigo, Principal.EmpCodigo, Principal.NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(Salir)
            'CONTROL DE PERMISOS POR USUARIO
            If sentfuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, _
                                                "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                                                Salir.cmdMostrar, Principal.EmpCodigo) Then
            Else
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Purchase control by payment method. It is the last report handler and follows the same
    ''' sequence: set the module name, check entry, open the form, then restrict cmdMostrar.
    ''' </summary>
    Private Sub ControlDeFormaDePagoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlDeFormaDePagoToolStripMenuItem.Click
        Dim Salir As New ControlCargaComprasFormaPago

        Principal.ModuloCodigo = "Control de Facturas por Forma de Pago"
        If sentfuncion.Entrar_OpciondeMenu(Principal.UsuCodigo, ModuloCodigo, Principal.EmpCodigo, Principal.NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(Salir)
            'CONTROL DE PERMISOS POR USUARIO
            If sentfuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, _
                                                "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                                                Salir.cmdMostrar, Principal.EmpCodigo) Then
            Else
                ' Reached only when Otorgarpermisos_reportes returns False. The opened
                ' ControlCargaComprasFormaPago form is left as is.
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

End Class
