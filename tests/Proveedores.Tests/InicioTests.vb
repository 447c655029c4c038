Imports Xunit

''' <summary>The start of the program: the login fills the session and the main window opens its screens (MenuTests: the access and rights).</summary>
<Collection("BaseDeDatos")>
Public Class InicioTests

    Public Sub New(base As BaseDeDatos)
    End Sub

    ''' <summary>Logs in through the login dialog (seeded company and branch) and returns what it said.</summary>
    Private Shared Function Entrar(ByVal acceso As Login, ByVal usuario As String, ByVal password As String) As List(Of String)
        acceso.txtUsuario.Text = usuario
        acceso.txtPassword.Text = password
        Return Pantallas.Dialogos(Sub() Pantallas.Clic(acceso.cmdAceptar))
    End Function

    <Fact>
    Public Sub El_acceso_llena_la_sesion_y_la_ventana_principal_abre_la_pantalla_del_menu()
        Using acceso As New Login
            acceso.Show()
            Assert.Equal("COMERCIAL DEL ESTE", acceso.cboEmpresa.Text)
            Assert.Equal("001 CASA CENTRAL", acceso.cboSucursal.Text)

            Assert.Equal({"Usuario o contraseña incorrectos"}, Entrar(acceso, "ADMIN", "9999"))
            Assert.Equal(DialogResult.None, acceso.DialogResult)

            Assert.Empty(Entrar(acceso, "ADMIN", "1234"))
            Assert.Equal(DialogResult.OK, acceso.DialogResult)
        End Using
        Assert.Equal({1L, 1L, 1L, 1}, {EmpCodigo, SucCodigo, UsuCodigo, CLng(UsuNivel)})
        Assert.Equal("001", SucursalTimbrado)

        Using principal As New MDIProveedores
            principal.Show()
            Assert.Equal({"COMERCIAL DEL ESTE", "CASA CENTRAL", "ADMIN"}, {principal.lblEmpresa.Text, principal.lblDatosSucursal.Text, principal.lblUsuario.Text})

            Pantallas.Dialogos(Sub() Pantallas.Clic(principal.PendienteDePagoToolStripMenuItem))
            Assert.IsType(Of RangoDocumentosPendientes)(Assert.Single(principal.MdiChildren))

            Pantallas.Clic(principal.CerrarTodoToolStripMenuItem)
            Assert.Empty(principal.MdiChildren)
        End Using
    End Sub

End Class
