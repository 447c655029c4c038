Imports System.Net

''' <summary>
''' The start of the program: the user, password, company and branch. Accepting checks the user
''' through Funcion.usuario, fills the session (Principal) and closes with OK; Main then opens the
''' main window. A wrong name or password says so and the dialog stays.
''' </summary>
Public Class Login

    ''' <summary>This program's number among the systems of the suite (SISTEMAS.NUMSISTEMAS).</summary>
    Private Const NUMERO_SISTEMA As String = "1"

    Public Shared Sub Main()
        Application.EnableVisualStyles()
        Dim acceso As New Login
        If acceso.ShowDialog() = DialogResult.OK Then Application.Run(New MDIProveedores)
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Login_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim empresas As DataSet = sentfuncion.Empresa()
        If empresas Is Nothing Then Exit Sub
        cboSucursal.DisplayMember = "Nombre"
        cboSucursal.ValueMember = "Codigo"
        cboEmpresa.DisplayMember = "NOMBRE"
        cboEmpresa.ValueMember = "CODIGO"
        cboEmpresa.DataSource = empresas.Tables(0)
    End Sub

    ''' <summary>Lists the branches of the company chosen.</summary>
    Private Sub cboEmpresa_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEmpresa.SelectedIndexChanged
        If TypeOf cboEmpresa.SelectedValue Is DataRowView Then Exit Sub
        cboSucursal.DataSource = sentfuncion.Sucursal(CLng(cboEmpresa.SelectedValue)).Tables(0)
    End Sub

    Private Sub cmdAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        Dim usuario As SqlClient.SqlDataReader = sentfuncion.usuario(txtUsuario.Text.Trim, txtPassword.Text, CLng(cboEmpresa.SelectedValue))
        Try
            If Not usuario.Read() Then
                MsgBox("Usuario o contraseña incorrectos", MsgBoxStyle.Critical, "Acceso")
                txtPassword.Focus()
                txtPassword.SelectAll()
                Exit Sub
            End If
            UsuCodigo = CLng(usuario("codigo"))
            UsuDescripcion = CStr(usuario("usuario"))
            UsuNivel = CInt(usuario("nivel"))
        Finally
            usuario.Close()
        End Try

        EmpCodigo = CLng(cboEmpresa.SelectedValue)
        EmpDescripcion = cboEmpresa.Text
        SucCodigo = CLng(cboSucursal.SelectedValue)
        SucDescripcion = Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(SucCodigo), CStr(EmpCodigo))
        NumSistemas = NUMERO_SISTEMA
        For Each direccion As IPAddress In Dns.GetHostAddresses(Dns.GetHostName())
            If direccion.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                IpMaquina = direccion.ToString
                Exit For
            End If
        Next
        LeerConfiguracion()
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' The session settings kept in ElriVo.xml beside the program (configuration/Usuario), the ones
    ''' the main window's Sucursal Timbrado and Caja Timbrado write there.
    ''' </summary>
    Private Sub LeerConfiguracion()
        Dim carpeta As String = IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location)
        Dim archivo As New IO.FileInfo(carpeta & "\ElriVo.xml")
        Dim documento As New Xml.XmlDocument
        documento.Load(archivo.FullName)
        For Each nodo As Xml.XmlNode In documento("configuration")("Usuario")
            If nodo.Name = "add" Then
                Select Case nodo.Attributes.GetNamedItem("key").Value
                    Case "SucursalTimbrado" : SucursalTimbrado = nodo.Attributes.GetNamedItem("value").Value
                    Case "CajaTimbrado" : CajaTimbrado = nodo.Attributes.GetNamedItem("value").Value
                End Select
            End If
        Next
    End Sub

End Class
