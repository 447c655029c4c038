' Menu handlers for the suppliers MDI window: saving the cash-register number to the XML
' configuration, restarting or exiting the application, and opening forms, most of them retention
' forms. Each retention or order-payment handler creates its form, assigns Principal.ModuloCodigo
' and only then asks sentfuncion.Entrar_OpciondeMenu for access with the shared user, company and
' system codes. A result of 0 stops the handler with a denial message. Otherwise the form opens,
' either modally here or through AbreForm.
Imports Funcion
Imports MetroFramework
Imports MetroFormCustomControls

Partial Public Class MDIProveedores
    Inherits System.Windows.Forms.Form


    Private Sub CajaTimbradoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CajaTimbradoToolStripMenuItem.Click
        ' The current Principal.CajaTimbrado is offered as the default. InputBox returns an empty
        ' string when the user cancels or clears the box.
        Dim cajaTimbrado = InputBox("Ingrese el Número de Caja", "Configuración de Caja", Principal.CajaTimbrado)

        ' An empty answer counts as a cancel, so neither the in-memory value nor the file changes.
        If cajaTimbrado <> "" Then
            Principal.CajaTimbrado = cajaTimbrado

            'Traer la Ruta del Archivo de Configuracion
            Dim assemblyInfo As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
            Dim datos As String
            datos = assemblyInfo.Location
            Dim ruta As String = datos

            ' The configuration file is expected in the same folder as the running executable.
            ruta = System.IO.Path.GetDirectoryName(datos)

            Dim fileSys As New System.IO.FileInfo(ruta & "\ElriVo.xml")
            Dim XMLdoc As New Xml.XmlDocument
            XMLdoc.Load(fileSys.FullName)
            Dim oNode As Xml.XmlNode
            ' Only "add" children of configuration/Usuario whose key attribute is "CajaTimbrado"
            ' get the new value. Every matching entry is updated, and other entries are written
            ' back unchanged.
            For Each oNode In XMLdoc.Item("configuration").Item("Usuario")
                If oNode.Name = "add" Then
                    If oNode.Attributes.GetNamedItem("key").Value = "CajaTimbrado" Then
                        oNode.Attributes.GetNamedItem("value").Value = Principal.CajaTimbrado
                    End If
                End If
            Next
            ' Saving over the same file is what lets the new number survive a restart.
            XMLdoc.Save(fileSys.FullName)
        End If

    End Sub


    Private Sub MadreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MadreToolStripMenuItem.Click
        Dim oForm As New Madre
        AbreForm(oForm)
    End Sub


    Private Sub MódulosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MódulosToolStripMenuItem.Click
        Principal.VerificarModulos()
    End Sub


    Private Sub CambiarDeEmpresaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CambiarDeEmpresaToolStripMenuItem.Click
        ' Restart launches a new instance after this window closes, so start-up runs again from
        ' the beginning.
        Me.Close()
        Application.Restart()
    End Sub


    Private Sub SalirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalirToolStripMenuItem1.Click
        ' Close lets the form's closing events run first; the End that follows then stops the
        ' whole process.
        Me.Close()
        End
    End Sub


    ' Its item (Movimientos > Pagos por Orden) is only in MDIPROVEEDORES2's menu.
    Private Sub PagosPorOrdenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The form is built before the access check because its navigation and edit buttons are
        ' passed to the permission routine.
        Dim f As New Raltetix


        Principal.ModuloCodigo = "Raltetix"
        If sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            If Not sentfuncion.Otorgarpermisos_sin_AlgunBoton(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", f.cmdAnterior, f.cmdPrimero, f.cmdSiguiente, f.cmdUltimo, f.cmdEliminar, f.cmdBuscar, f.cmdNuevo, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
            f.Tag = 2
            f.ShowDialog()
        End If

    End Sub

    Private Sub RetenciónTesakaToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RetencionToolStripMenuItem1.Click
        Dim ofrmComprobRetencionTesaka As New ComprobanteRetencionTesaka

        Principal.ModuloCodigo = "Retencion"
        If sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else


            If sentfuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ofrmComprobRetencionTesaka.cmdAnterior, ofrmComprobRetencionTesaka.cmdPrimero, ofrmComprobRetencionTesaka.cmdSiguiente, ofrmComprobRetencionTesaka.cmdUltimo, ofrmComprobRetencionTesaka.cmdEliminar, ofrmComprobRetencionTesaka.cmdbuscar, ofrmComprobRetencionTesaka.cmdNuevo, ofrmComprobRetencionTesaka.cmdModificar, EmpCodigo) = 0 Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
            ofrmComprobRetencionTesaka.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
            ofrmComprobRetencionTesaka.Dispose()
        End If

    End Sub

    ' Its item (Movimientos > Retencion > Generar masiva de retenciones) is only in MDIPROVEEDORES2's menu.
    Private Sub GenerarMasivaDeRetencionesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim oForm As New frmGeneracionRetenciones

        Principal.ModuloCodigo = "Retencion"
        If sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(oForm)
        End If
    End Sub

    Private Sub GeneracionMasivaTesakaTXTToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GeneracionMasivaTesakaToolStripMenuItem.Click
        Dim ofrmGeneraRetencionTesaka As New frmGeneraRetencionTesaka
        Principal.ModuloCodigo = "Retencion"
        If sentfuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(ofrmGeneraRetencionTesaka)
        End If
    End Sub

End Class
