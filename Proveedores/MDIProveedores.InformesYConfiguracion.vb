' Menu handlers that open report and configuration forms after checking the current user's access,
' plus a handler that stores the branch number for stamped documents. Most report handlers follow
' the same order. They write a module name into the shared ModuloCodigo, ask
' sentfuncion.Entrar_OpciondeMenu whether the user may enter, and stop with a message on 0.
' Otherwise they open the form through AbreForm and then pass its cmdMostrar button to
' sentfuncion.Otorgarpermisos_reportes. The configuration handlers skip the report step and show
' their forms modally. The load handler calls texto() once when the form loads.
Partial Public Class MDIProveedores
    Inherits System.Windows.Forms.Form

    Private Sub ResumenDeGastosPorCajaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ResumenDeGastosPorCajaToolStripMenuItem.Click
        ' The form is created before the access check, so a denied user still causes one instance
        ' to be built and then dropped unshown.
        Dim frm As New RangoFacturasTipoGastoCaja
        ' ModuloCodigo is a field, not a local, so it keeps the last module chosen after the
        ' handler returns. It must be set before the check because it is the name the check looks
        ' up.
        ModuloCodigo = "Resumen de Gastos por Caja"
        ' Only a result of 0 blocks entry. Any other value, whatever its size or sign, lets the
        ' handler go on.
        Dim PermisoModulo = sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If PermisoModulo = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        ' The form is opened before the report permission call below, so that call works on a form
        ' that is already showing.
        Me.AbreForm(frm)
        ' A False result only shows a message. The form opened above stays open either way. The
        ' string arguments and EmpCodigo go unchanged to the helper, as in every report handler
        ' here.
        If Not sentfuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo) Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
        End If
    End Sub

    ' Its item (Informes > Facturas > Facturas a Crédito de Proveedores) is only in MDIPROVEEDORES2's menu.
    Private Sub FacturasACréditoDeProveedoresToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim frm As New RangoFacturaCreditoProveedor
        ' This module name matches the form's class name rather than a descriptive label like the
        ' others. Entrar_OpciondeMenu receives it as given, so it has to match whatever name that
        ' lookup expects.
        ModuloCodigo = "RangoFacturaCreditoProveedor"
        Dim PermisoModulo = sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If PermisoModulo = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        Me.AbreForm(frm)
        If Not sentfuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo) Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
        End If
    End Sub

    Private Sub PorFechaToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles PorFechaToolStripMenuItem1.Click
        ' The form is built before the level test so that both branches open the same instance.
        Dim frm As New RangoRetenciones
        ' A user whose UsuNivel equals 1 skips both the entry check and the report permission
        ' call. Any other level goes through the usual two steps.
        If Not UsuNivel = 1 Then
            ModuloCodigo = "RangoRetenciones"
            Dim PermisoModulo = sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
            If PermisoModulo = 0 Then
                MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
                Exit Sub
            End If
            Me.AbreForm(frm)
            If Not sentfuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        Else
            ' No ModuloCodigo is assigned on this path, so the field keeps whatever module was set
            ' last.
            Me.AbreForm(frm)
        End If
    End Sub

    Private Sub PorChequeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PorChequeToolStripMenuItem.Click
        Dim frm As New RangoOrdenPagosCheque
        ' Same sequence as the other report handlers, with its own module name and form.
        ModuloCodigo = "Orden de Pago por Cheque"
        Dim PermisoModulo = sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If PermisoModulo = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        Me.AbreForm(frm)
        If Not sentfuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo) Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
        End If
    End Sub

    Private Sub PendientesDePagoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PendientesDePagoToolStripMenuItem.Click
        Dim frm As New RangoOrdenPagoPendientes
        ' Entry check, then open, then report permission, in the same order as the handlers above.
        ModuloCodigo = "Orden de Pago Pendiente"
        Dim PermisoModulo = sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If PermisoModulo = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        Me.AbreForm(frm)
        If Not sentfuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo) Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
        End If
    End Sub

    Private Sub NotaDeCréditoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NotaDeCreditoToolStripMenuItem.Click
        Dim frm As New RangoNotaCredito
        ' The module name is the text handed to Entrar_OpciondeMenu and Otorgarpermisos_reportes.
        ModuloCodigo = "Pagos con Nota de Crédito"
        Dim PermisoModulo = sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If PermisoModulo = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        Me.AbreForm(frm)
        If Not sentfuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo) Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
        End If
    End Sub

    Private Sub AcumuladoDeComprasYPagosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AcumuladoDeComprasYPagosToolStripMenuItem.Click
        Dim frm As New RangoAcumuladosCompPagos
        ' Same three steps; only the form type and module name differ.
        ModuloCodigo = "Acumulado de Compras y Pagos"
        Dim PermisoModulo = sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If PermisoModulo = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        Me.AbreForm(frm)
        If Not sentfuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo) Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
        End If
    End Sub

    Private Sub AnticiposPendientesDeAplicaciónToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AnticiposPendientesDeAplicaciónToolStripMenuItem.Click
        Dim frm As New RangoPagoAdelantadoNoAplicados
        ' Denial exits before AbreForm, so nothing is opened.
        ModuloCodigo = "Anticipos pendientes de Aplicación"
        Dim PermisoModulo = sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If PermisoModulo = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        Me.AbreForm(frm)
        If Not sentfuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo) Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
        End If
    End Sub

    Private Sub DiferenciaDeCambioToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DiferenciaDeCambioToolStripMenuItem.Click
        Dim frm As New RangoCobroClienteDifCam
        ' The module name refers to payments, while the form type is RangoCobroClienteDifCam. The
        ' check runs against the name, not the form.
        ModuloCodigo = "Pagos con Diferencia de Cambio"
        Dim PermisoModulo = sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If PermisoModulo = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        Me.AbreForm(frm)
        If Not sentfuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo) Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
        End If
    End Sub

    Private Sub RendiciónDePagosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RendicionDePagosToolStripMenuItem.Click
        Dim frm As New RangoRendicionPagos
        ' Same guarded open as the other report handlers.
        ModuloCodigo = "Rendición de Pagos"
        Dim PermisoModulo = sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If PermisoModulo = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        Me.AbreForm(frm)
        If Not sentfuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo) Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
        End If
    End Sub

    Private Sub MDIProveedores_Load(sender As Object, e As EventArgs) Handles Me.Load
        Control.CheckForIllegalCrossThreadCalls = False
        texto()
    End Sub


    Private Sub SistemaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SistemaToolStripMenuItem.Click
        ' Configuration forms get the entry check only. No report permission call follows.
        Dim frm As New Configuracion
        ModuloCodigo = "Configuracion"
        Dim PermisoModulo = sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If PermisoModulo = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        ' ShowDialog blocks until the user closes the form. Forms shown modally are not disposed
        ' on close, so the explicit Dispose releases it.
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Private Sub ProveedoresToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProveedoresToolStripMenuItem.Click
        Dim frm As New ProveedoresConfig
        ' Same modal pattern as the system configuration handler above.
        ModuloCodigo = "Configuración Proveedores"
        Dim PermisoModulo = sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If PermisoModulo = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        ' Dispose runs right after the dialog returns, so the instance cannot be reused
        ' afterwards.
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Asks for the branch number, keeps it in SucursalTimbrado and writes it to ElriVo.xml.
    ''' InputBox returns "" both when the user cancels and when the box is left empty, so either
    ''' case leaves the value and the file untouched.
    ''' </summary>
    Private Sub SucursalTimbradoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SucursalTimbradoToolStripMenuItem.Click
        ' The current SucursalTimbrado is offered as the default text. Pressing OK unchanged
        ' writes that same value back to the file.
        Dim sucursal As String = InputBox("Ingrese el Número de Sucursal Timbrado", "Configuración de Sucursal Timbrado", SucursalTimbrado)
        If sucursal <> "" Then
            SucursalTimbrado = sucursal
            ' The file is looked up in the folder of the running assembly, not in the current
            ' working directory.
            Dim sassembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
            Dim fileName As String = sassembly.Location
            Dim FilePath As String = fileName
            ' FilePath first holds the full assembly path and is then replaced by its directory,
            ' so the file name can be appended.
            FilePath = System.IO.Path.GetDirectoryName(fileName)
            Dim FileConfig As New System.IO.FileInfo(FilePath & "\ElriVo.xml")
            Dim document As New Xml.XmlDocument
            ' With no resolver, any external resources the file references are not fetched while
            ' it loads.
            document.XmlResolver = Nothing
            document.Load(FileConfig.FullName)
            ' The indexers return the first child element with each name. If configuration or
            ' Usuario is missing, the result is Nothing and the loop throws.
            For Each element As Xml.XmlNode In document("configuration")("Usuario")
                If element.Name = "add" Then
                    ' An add element without a key attribute makes GetNamedItem return Nothing,
                    ' and reading Value throws. Every add whose key is SucursalTimbrado is
                    ' updated. If none match, the file is saved unchanged and only the in-memory
                    ' value is new.
                    If element.Attributes.GetNamedItem("key").Value = "SucursalTimbrado" Then
                        element.Attributes.GetNamedItem("value").Value = SucursalTimbrado
                    End If
                End If
            Next
            ' Save rewrites the whole file from the loaded document, so other entries are kept as
            ' they were read.
            document.Save(FileConfig.FullName)
        End If
    End Sub

End Class
