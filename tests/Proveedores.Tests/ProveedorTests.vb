Imports System.Data.SqlClient
Imports System.Reflection
Imports Xunit

''' <summary>
''' The supplier screens driven through their own handlers: Archivos > Proveedores (Proveedor) and
''' the supplier's bank accounts (ProveedorCuenta), the rows they leave and the messages they show.
''' </summary>
<Collection("BaseDeDatos")>
Public Class ProveedorTests

    Private ReadOnly base As BaseDeDatos

    Public Sub New(base As BaseDeDatos)
        Me.base = base
        EmpCodigo = 1
        SucCodigo = 1
        UsuCodigo = 1
        NumSistemas = "1"
        IpMaquina = "127.0.0.1"
    End Sub

    Private Shared Function Clic(ByVal boton As Control, Optional ByVal respuesta As DialogResult = DialogResult.OK) As List(Of String)
        Return Dialogos(Sub() Pantallas.Clic(boton), respuesta)
    End Function

    ''' <summary>Leaves the field as the user does: its Validated handler runs; what the windows it opened said.</summary>
    Private Shared Function Dejar(ByVal campo As Control) As List(Of String)
        Return Dialogos(Sub() campo.GetType().GetMethod("OnValidated", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(campo, {EventArgs.Empty}))
    End Function

    Private Function Filas(ByVal sql As String) As DataRowCollection
        Dim dt As New DataTable
        Using da As New SqlDataAdapter(sql, base.Conexion)
            da.Fill(dt)
        End Using
        Return dt.Rows
    End Function

    <Fact>
    Public Sub Proveedor_alta_modificacion_y_baja_con_auditoria()
        Using frm As New Proveedor
            frm.Show()
            Clic(frm.cmdNuevo)
            frm.TextBox1.Text = "P900"
            Assert.Equal({"Debe ingresar la Razón Social del proveedor."}, Clic(frm.cmdGrabar))
            Assert.Empty(Filas("SELECT * FROM PROVEEDOR WHERE NUMPROVEEDOR = 'P900'"))

            frm.TextBox2.Text = "GONZALEZ"
            frm.TextBox3.Text = "ANA"
            frm.TextBox5.Text = "80012345-6"
            frm.TextBox13.Text = "12345678"
            frm.Fecha1.Text = "31/12/2025"
            frm.cboCuenta.SelectedIndex = frm.cboCuenta.FindStringExact("PROVEEDORES LOCALES")
            frm.chkExento.Checked = True
            Assert.Equal({"Registro grabado"}, Clic(frm.cmdGrabar))
            Dim fila As DataRow = Filas("SELECT CODPROVEEDOR, APELLIDO, NOMBRE, RUC, CODPLANCUENTA, EXENTO, CODEMPRESA, CONVERT(VARCHAR(10), VALIDEZ, 103) AS VALIDEZ FROM PROVEEDOR WHERE NUMPROVEEDOR = 'P900'")(0)
            Assert.Equal("GONZALEZ", fila("APELLIDO").ToString.Trim)
            Assert.Equal("80012345-6", fila("RUC"))
            Assert.Equal(4, CInt(fila("CODPLANCUENTA")))
            Assert.Equal(1, CInt(fila("EXENTO")))
            Assert.Equal(1, CInt(fila("CODEMPRESA")))
            Assert.Equal("31/12/2025", fila("VALIDEZ"))
            ' The screen shows the new supplier, its key in TextBox1's Tag as the withholding screen reads it.
            Assert.Equal(CLng(fila("CODPROVEEDOR")), CLng(frm.TextBox1.Tag))
            Assert.Single(Filas("SELECT * FROM AUDITORIATABLAS WHERE TABLA = 'Proveedor' AND ALTA = 1 AND CODIGOREGISTRO LIKE 'Codigo = P900 %'"))

            Clic(frm.cmdModificar)
            Assert.False(frm.TextBox1.Enabled)
            frm.TextBox6.Text = "AVDA. ESPAÑA 100"
            Assert.Equal({"Registro grabado"}, Clic(frm.cmdGrabar))
            fila = Filas("SELECT DIRECCION, CODPLANCUENTA, RUC FROM PROVEEDOR WHERE NUMPROVEEDOR = 'P900'")(0)
            Assert.Equal("AVDA. ESPAÑA 100", fila("DIRECCION"))
            Assert.Equal(4, CInt(fila("CODPLANCUENTA")))
            Assert.Single(Filas("SELECT * FROM AUDITORIATABLAS WHERE TABLA = 'Proveedor' AND MODIFICACION = 1 AND CODIGOREGISTRO LIKE 'Codigo = P900 %'"))

            Clic(frm.cmdEliminar, DialogResult.Yes)
            Assert.Empty(Filas("SELECT * FROM PROVEEDOR WHERE NUMPROVEEDOR = 'P900'"))
            Assert.Single(Filas("SELECT * FROM AUDITORIATABLAS WHERE TABLA = 'Proveedor' AND BAJA = 1 AND CODIGOREGISTRO LIKE 'Codigo = P900 %'"))
        End Using
    End Sub

    <Fact>
    Public Sub Proveedor_abierto_con_un_proveedor_lo_muestra()
        Using frm As New Proveedor
            frm.Tag = 3
            frm.Show()
            Assert.Equal("3", frm.TextBox1.Text)
            Assert.Equal(3L, CLng(frm.TextBox1.Tag))
            Assert.Equal("BENITEZ", frm.TextBox2.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ProveedorCuenta_graba_una_cuenta_bancaria_del_proveedor()
        ' Opened as Proveedor's Cuentas Bancarias opens it, on supplier 2.
        Using frm As New ProveedorCuenta
            frm.desdeMaestroPro = True
            frm.txtProveedor.Tag = 2
            frm.txtProveedor.Text = "2"
            frm.Show()
            Assert.Equal("IMPORTADORA DEL SUR S.R.L.", frm.lblProveedor.Text.Trim)
            Clic(frm.cmdNuevo)
            frm.txtCuentaBancaria.Text = "100-200300"
            Assert.Equal({"No ha indicado un banco"}, Clic(frm.cmdGrabar))

            frm.txtBanco.Text = "CONT"
            Dejar(frm.txtBanco)
            frm.chkPorDefecto.Checked = True
            Assert.Equal({"Se ha guardado correctamente la cuenta bancaria"}, Clic(frm.cmdGrabar))
            Dim fila As DataRow = Filas("SELECT CODBANCO, CODMONEDA, PORDEFECTO, CODEMPRESA FROM CUENTABANCARIAPROVEEDOR WHERE CODPROVEEDOR = 2 AND NUMCUENTA = '100-200300'")(0)
            Assert.Equal(2, CInt(fila("CODBANCO")))
            Assert.Equal(1, CInt(fila("CODMONEDA")))
            Assert.Equal(1, CInt(fila("PORDEFECTO")))
            Assert.Equal(1, CInt(fila("CODEMPRESA")))
            Assert.Equal("100-200300", CType(frm.dGCotizacion.DataSource, DataTable).Rows(0)("NUMCUENTA"))
        End Using
    End Sub

End Class
