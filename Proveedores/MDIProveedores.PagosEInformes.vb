' Menu handlers of the supplier main window that open payment, bank, currency-rate, withholding
' and report forms, each behind a two-stage permission check. Every handler creates a fresh form
' instance and writes its own module key into the shared ModuloCodigo. It then asks
' sentFuncion.Entrar_OpciondeMenu with the current user, company and system codes, and a result of
' 0 stops with an access-denied message without showing the form. Otherwise the form's buttons go
' to one of three Otorgarpermisos variants, whose False result only produces a message. Three
' handlers show their form modally and dispose it; the rest pass it to AbreForm before its buttons
' are handed over.
Imports System.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine
Imports MetroFramework
Imports MetroFramework.Forms
Imports MetroFramework.Components
Imports SentBancos
Imports SentCiudad
Imports SentMonedas
Imports SentPais
Imports SentProveedoresConfig
Imports SentSucursal
Imports SentZona
Imports SentDebitos
Imports SentConfiguracion
Imports SentRaltetix
Imports SentCotizaciones
Imports HERRAMIENTAS
Imports SentTipoComprobante
Imports SentConcepto

Partial Public Class MDIProveedores
    Inherits System.Windows.Forms.Form

#Region "Cotizacion"

    ''' <summary>
    ''' Opens the Raltetix form as a modal dialog. Permissions are applied to its buttons before
    ''' ShowDialog, so the dialog first appears with those settings already made. The sin_AlgunBoton
    ''' variant receives seven buttons (four navigation buttons plus Eliminar, Buscar and Nuevo) and
    ''' no cmdModificar.
    ''' </summary>
    Private Sub PagosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PagosToolStripMenuItem.Click
        Dim Cuentas As New Raltetix
        ' ModuloCodigo is shared by every handler in this file and overwritten on each click. It
        ' must be assigned before the checks, because both permission calls below receive it as
        ' their key.
        ModuloCodigo = "Raltetix"
        ' Only a result of exactly 0 counts as denied; any other value continues to the button
        ' permissions and the form.
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            ' The four fixed strings are identical in every permission call in this file; only the
            ' module key, the button list and the chosen variant differ between handlers.
            If sentFuncion.Otorgarpermisos_sin_AlgunBoton(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Cuentas.cmdAnterior, Cuentas.cmdPrimero, Cuentas.cmdSiguiente, Cuentas.cmdUltimo, Cuentas.cmdEliminar, Cuentas.cmdBuscar, Cuentas.cmdNuevo, EmpCodigo) = False Then
                ' A False result shows this message and nothing more; execution still falls
                ' through to ShowDialog below.
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
            ' ShowDialog blocks until the user closes the form. A form shown modally is not
            ' disposed when it closes, so the Dispose call that follows releases it. The variable
            ' must not be used after that.
            Cuentas.ShowDialog()
            Cuentas.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Same modal pattern as the Raltetix handler, applied to PagoAutomaticoProveedor under its own
    ''' module key and with the same seven buttons.
    ''' </summary>
    Private Sub PagosAutomaticosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PagosAutomaticosToolStripMenuItem.Click
        Dim PagosAutomaticosProveedor As New PagoAutomaticoProveedor
        ModuloCodigo = "PagoAutomaticoProveedor"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            If sentFuncion.Otorgarpermisos_sin_AlgunBoton(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", PagosAutomaticosProveedor.cmdAnterior, PagosAutomaticosProveedor.cmdPrimero, PagosAutomaticosProveedor.cmdSiguiente, PagosAutomaticosProveedor.cmdUltimo, PagosAutomaticosProveedor.cmdEliminar, PagosAutomaticosProveedor.cmdBuscar, PagosAutomaticosProveedor.cmdNuevo, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
            PagosAutomaticosProveedor.ShowDialog()
            PagosAutomaticosProveedor.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Opens the bank form through AbreForm instead of ShowDialog. It uses the sin_reporte variant,
    ''' which takes eight buttons because cmdModificar is added after cmdNuevo.
    ''' </summary>
    Private Sub BancosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BancosToolStripMenuItem.Click
        Dim Bancos As New Banco
        ModuloCodigo = "Banco"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            ' The form goes to AbreForm before its buttons are passed to the permission call, so
            ' the buttons that are adjusted belong to the same instance AbreForm received.
            AbreForm(Bancos)
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Bancos.cmdAnterior, Bancos.cmdPrimero, Bancos.cmdSiguiente, Bancos.cmdUltimo, Bancos.cmdEliminar, Bancos.cmdBuscar, Bancos.cmdNuevo, Bancos.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Modal handler for AplicacionPagoAvance; it uses the same check order and the same
    ''' seven-button variant as the Raltetix handler.
    ''' </summary>
    Private Sub AplicarPagosEnAvanceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AplicarPagosEnAvanceToolStripMenuItem.Click
        Dim AplicarPagosEnAvance As New AplicacionPagoAvance
        ModuloCodigo = "AplicacionPagoAvance"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            If sentFuncion.Otorgarpermisos_sin_AlgunBoton(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", AplicarPagosEnAvance.cmdAnterior, AplicarPagosEnAvance.cmdPrimero, AplicarPagosEnAvance.cmdSiguiente, AplicarPagosEnAvance.cmdUltimo, AplicarPagosEnAvance.cmdEliminar, AplicarPagosEnAvance.cmdBuscar, AplicarPagosEnAvance.cmdNuevo, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
            AplicarPagosEnAvance.ShowDialog()
            AplicarPagosEnAvance.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' First of the report handlers. They pass only the form's cmdMostrar to
    ''' Otorgarpermisos_reportes, after AbreForm. The key here is a readable title, not the class
    ''' name, and it reaches both calls verbatim, spaces and capitals included.
    ''' </summary>
    Private Sub APagarPorFechaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles APagarPorFechaToolStripMenuItem.Click
        Dim APAgarXFecha As New RangoFacturasAPagar
        ModuloCodigo = "Facturas a Pagar por Fecha"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(APAgarXFecha)
            ' With one button, cmdMostrar is the only control whose permission this call receives
            ' for the report form.
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", APAgarXFecha.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Report handler for RangoDocumentosPendientes; its key is a readable title that differs from
    ''' the class name.
    ''' </summary>
    Private Sub PendienteDePagoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PendienteDePagoToolStripMenuItem.Click
        Dim PendienteDePago As New RangoDocumentosPendientes
        ModuloCodigo = "Facturas Pendientes de Pago"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(PendienteDePago)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", PendienteDePago.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Report handler for RangoPagoFecha, using the same AbreForm-then-cmdMostrar order as the
    ''' other report handlers.
    ''' </summary>
    Private Sub ResumenPorFechaToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ResumenPorFechaToolStripMenuItem1.Click
        Dim RXFecha As New RangoPagoFecha
        ModuloCodigo = "Resumen de Pagos por Fecha"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(RXFecha)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", RXFecha.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Report handler for RangoPagosRealizados; the key string is again a title rather than the
    ''' class name.
    ''' </summary>
    Private Sub PorFormaDePagoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PorFormaDePagoToolStripMenuItem.Click
        Dim PagosXFormas As New RangoPagosRealizados
        ModuloCodigo = "Pagos por Forma de Pago"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(PagosXFormas)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", PagosXFormas.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Report handler for RangoChequeEmitidoProv. Its title key is passed to both permission calls
    ''' unchanged.
    ''' </summary>
    Private Sub PorFechaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PorFechaToolStripMenuItem.Click
        Dim ListadoDeChequesEmitidosPorFecha As New RangoChequeEmitidoProv
        ModuloCodigo = "Listado de Cheques Emitidos"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(ListadoDeChequesEmitidosPorFecha)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ListadoDeChequesEmitidosPorFecha.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Report handler for RangoExtractoCuentasProveedor. Here the key matches the class name
    ''' exactly.
    ''' </summary>
    Private Sub PorProveedorToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles PorProveedorToolStripMenuItem1.Click
        Dim PorProveedor As New RangoExtractoCuentasProveedor
        ModuloCodigo = "RangoExtractoCuentasProveedor"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(PorProveedor)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", PorProveedor.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Report handler for RangoProveedores, keyed by its class name.
    ''' </summary>
    Private Sub ProveedoresToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ProveedoresToolStripMenuItem2.Click
        Dim Proveedor As New RangoProveedores
        ModuloCodigo = "RangoProveedores"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(Proveedor)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Proveedor.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens OrdenPago through AbreForm and then passes eight buttons, including cmdModificar, to
    ''' the sin_reporte variant.
    ''' </summary>
    Private Sub OrdenDePagoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OrdenDePagoToolStripMenuItem.Click
        Dim OrdenesPago As New OrdenPago
        ModuloCodigo = "OrdenPago"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(OrdenesPago)
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", OrdenesPago.cmdAnterior, OrdenesPago.cmdPrimero, OrdenesPago.cmdSiguiente, OrdenesPago.cmdUltimo, OrdenesPago.cmdEliminar, OrdenesPago.cmdBuscar, OrdenesPago.cmdNuevo, OrdenesPago.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the currency-rate form and uses the eight-button sin_reporte variant. The form itself
    ''' supplies only six of those buttons.
    ''' </summary>
    Private Sub CotizaciónDeMonedasToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles CotizaciónDeMonedasToolStripMenuItem1.Click
        Dim Cotizacioncitas As New Cotizacion
        ' Button1 and Button2 are created here and never added to any form. They fill the two
        ' slots where other handlers pass cmdNuevo and cmdModificar, so whatever the permission
        ' call sets on them changes nothing on Cotizacion.
        Dim Button1 As New Button()
        Dim Button2 As New Button()
        ' The key contains an accented character, and it reaches both permission calls exactly as
        ' written.
        ModuloCodigo = "Cotización de Monedas"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(Cotizacioncitas)
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Cotizacioncitas.cmdAnterior, Cotizacioncitas.cmdPrimero, Cotizacioncitas.cmdSiguiente, Cotizacioncitas.cmdUltimo, Cotizacioncitas.cmdEliminar, Cotizacioncitas.cmdBuscar, Button1, Button2, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If

        End If
    End Sub

    ''' <summary>
    ''' Report handler for ResumenSaldoProveedores, keyed by its class name and limited to its
    ''' cmdMostrar button.
    ''' </summary>
    Private Sub ResumenPorProveedorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ResumenPorProveedorToolStripMenuItem.Click
        Dim ResumenSalProv As New ResumenSaldoProveedores
        ModuloCodigo = "ResumenSaldoProveedores"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(ResumenSalProv)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ResumenSalProv.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Report handler for RangoMovimientosRegistradosProveedor. It uses the older ByVal
    ''' System.Object signature but the same check order as the other report handlers.
    ''' </summary>
    Private Sub MenuItem59_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim RangoMovRegistradosProv As New RangoMovimientosRegistradosProveedor
        ModuloCodigo = "RangoMovimientosRegistradosProveedor"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(RangoMovRegistradosProv)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", RangoMovRegistradosProv.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The form class is ORDENPAGOPORFECHA, while the key names the report by provider. The key
    ''' alone decides which permission entry both calls receive.
    ''' </summary>
    Private Sub PorProveedorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PorProveedorToolStripMenuItem.Click
        Dim XPROVEEDORPORFECHA As New ORDENPAGOPORFECHA
        ModuloCodigo = "Orden de Pago por Proveedor"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(XPROVEEDORPORFECHA)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", XPROVEEDORPORFECHA.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Report handler for RangoAntiguedadSaldoProveedor, keyed by its class name.
    ''' </summary>
    Private Sub AntiguedadDeSaldosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AntiguedadDeSaldosToolStripMenuItem.Click
        Dim AntiguedadSaldoProv As New RangoAntiguedadSaldoProveedor
        ModuloCodigo = "RangoAntiguedadSaldoProveedor"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(AntiguedadSaldoProv)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", AntiguedadSaldoProv.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens ComprobanteRetencion under the key "Retencion" and applies the eight-button
    ''' sin_reporte variant.
    ''' </summary>
    Private Sub RetencionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RetencionToolStripMenuItem.Click
        Dim Retenciones As New ComprobanteRetencion
        ModuloCodigo = "Retencion"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(Retenciones)
            ' cmdbuscar is written in lowercase, but Visual Basic identifiers are
            ' case-insensitive, so it names the same member that other handlers call cmdBuscar.
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Retenciones.cmdAnterior, Retenciones.cmdPrimero, Retenciones.cmdSiguiente, Retenciones.cmdUltimo, Retenciones.cmdEliminar, Retenciones.cmdbuscar, Retenciones.cmdNuevo, Retenciones.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

#End Region

End Class
