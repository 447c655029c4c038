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
    Public Sub Las_zonas_del_proveedor_se_leen_y_su_conexion_se_cierra()
        ' The zones the supplier screen lists (SentProiveedor.Proveedor.Zona), and the connection closed after them.
        Dim datos As New SentProiveedor.Proveedor
        Assert.Contains("CAPITAL / PARAGUAY / CAPITAL / ASUNCION", datos.Zona(1).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("DESCRIPCION"))))
        Assert.Equal(ConnectionState.Closed, CType(GetType(SentProiveedor.Proveedor).GetField("sqlc", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(datos), SqlConnection).State)
    End Sub

    <Fact>
    Public Sub La_retencion_de_renta_abre_Proveedor_con_el_suyo_y_lee_el_elegido()
        Using frm As New ComprobanteRetencionTesakaRenta
            frm.TextBox10.Tag = 3
            ' "+" in the supplier's box opens Proveedor on that supplier; closing it gives back the one shown.
            Dim dichos As List(Of String) = Dialogos(Sub() frm.TextBox10.GetType().GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm.TextBox10, {New KeyPressEventArgs("+"c)}))
            Assert.StartsWith("Proveedores", Assert.Single(dichos))
            Assert.Equal(3L, CLng(frm.TextBox10.Tag))
            Assert.Equal("3", frm.TextBox10.Text)
            Assert.Equal("BENITEZ JUAN", frm.Label1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ProveedorCuenta_graba_modifica_y_borra_una_cuenta_bancaria()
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

            ' The account clicked in the grid is changed, then deleted.
            Dim celda As Rectangle = frm.dGCotizacion.GetCellBounds(0, 1)
            Dialogos(Sub() frm.dGCotizacion.GetType().GetMethod("OnMouseUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm.dGCotizacion,
                         {New MouseEventArgs(MouseButtons.Left, 1, celda.X + 5, celda.Y + 5, 0)}))
            Assert.Equal("CONT", frm.txtBanco.Text)
            Clic(frm.cmdModificar)
            frm.txtCuentaBancaria.Text = "100-999999"
            frm.chkPorDefecto.Checked = False
            Assert.Equal({"Se ha modificado correctamente"}, Clic(frm.cmdGrabar))
            Assert.Equal(0, CInt(Filas("SELECT PORDEFECTO FROM CUENTABANCARIAPROVEEDOR WHERE CODPROVEEDOR = 2 AND NUMCUENTA = '100-999999'")(0)(0)))
            Assert.Contains("Registro Eliminado...", Clic(frm.cmdEliminar, DialogResult.Yes))
            Assert.Empty(Filas("SELECT * FROM CUENTABANCARIAPROVEEDOR WHERE CODPROVEEDOR = 2"))
        End Using
    End Sub

    <Fact>
    Public Sub ProveedorCuenta_graba_la_moneda_tecleada_en_su_casilla()
        Using frm As New ProveedorCuenta
            frm.desdeMaestroPro = True
            frm.txtProveedor.Tag = 3
            frm.txtProveedor.Text = "3"
            frm.Show()
            Clic(frm.cmdNuevo)
            frm.txtBanco.Text = "CONT"
            Dejar(frm.txtBanco)
            frm.txtCuentaBancaria.Text = "100-777888"
            ' The dollar account's currency is typed by its number, not picked with the search.
            frm.txtMoneda.Text = "DL"
            Dejar(frm.txtMoneda)
            Assert.Equal("DOLARES AMERICANOS", frm.lblMoneda.Text)
            Assert.Equal({"Se ha guardado correctamente la cuenta bancaria"}, Clic(frm.cmdGrabar))
            Assert.Equal(2, CInt(Filas("SELECT CODMONEDA FROM CUENTABANCARIAPROVEEDOR WHERE CODPROVEEDOR = 3 AND NUMCUENTA = '100-777888'")(0)(0)))
        End Using
        Using cnn As New SqlConnection(base.Conexion)
            cnn.Open()
            Call New SqlCommand("DELETE FROM CUENTABANCARIAPROVEEDOR WHERE CODPROVEEDOR = 3 AND NUMCUENTA = '100-777888'", cnn).ExecuteNonQuery()
        End Using
    End Sub

    <Fact>
    Public Sub ProveedorSimple_graba_por_InsertarSimple()
        Using frm As New ProveedorSimple
            frm.Show()
            frm.TextBox2.Text = "FERRETERIA CENTRAL"
            Assert.Equal({"Debe ingresar el Código de proveedor."}, Clic(frm.cmdGrabar))
            frm.TextBox1.Text = "S901"
            ' A RUC that supplier 1 already has is refused and cleared.
            frm.TextBox3.Text = "80023456-1"
            Assert.Equal({"Ya existe un proveedor con ese RUC"}, Dejar(frm.TextBox3))
            Assert.Equal("", frm.TextBox3.Text)
            frm.TextBox3.Text = "80099999-1"
            Assert.Empty(Dejar(frm.TextBox3))
            frm.TextBox6.Text = "15999999"
            frm.Fecha1.Text = "30/06/2026"
            frm.TxtConta1.Tag = 4
            frm.TxtConta2.Tag = 5
            frm.CheckBox1.Checked = True
            ' The screen closes after saving; the fields it leaves check themselves again then.
            Assert.Equal("Proveedor grabado correctamente.", Clic(frm.cmdGrabar)(0))
        End Using
        Dim fila As DataRow = Filas("SELECT APELLIDO, RUC, NROTIMBRADO, CODPLANCUENTA, CODPLANCTAANTICIPO, EXENTO, CONVERT(VARCHAR(10), VALIDEZ, 103) AS VALIDEZ FROM PROVEEDOR WHERE NUMPROVEEDOR = 'S901'")(0)
        Assert.Equal("FERRETERIA CENTRAL", fila("APELLIDO").ToString.Trim)
        Assert.Equal("80099999-1", fila("RUC"))
        Assert.Equal(4, CInt(fila("CODPLANCUENTA")))
        Assert.Equal(5, CInt(fila("CODPLANCTAANTICIPO")))
        Assert.Equal(1, CInt(fila("EXENTO")))
        Assert.Equal("30/06/2026", fila("VALIDEZ"))
    End Sub

    <Fact>
    Public Sub ProveedorRapido_graba_por_InsertarRapido()
        Using frm As New ProveedorRapido
            frm.Show()
            frm.TextBox1.Text = "R902"
            frm.TextBox2.Text = "MARIA"
            frm.TextBox3.Text = "LOPEZ"
            Assert.Equal({"Ingrese un DNI o un RUC"}, Clic(frm.cmdGrabar))
            frm.TextBox4.Text = "2345678"
            frm.TextBox17.Text = "LUQUE"
            Assert.Equal("Registro guardado correctamente", Clic(frm.cmdGrabar)(0))
            Assert.Equal(DialogResult.OK, frm.DialogResult)
        End Using
        Dim fila As DataRow = Filas("SELECT NOMBRE, APELLIDO, NUMCEDULA, DIRECCION FROM PROVEEDOR WHERE NUMPROVEEDOR = 'R902'")(0)
        Assert.Equal("MARIA", fila("NOMBRE").ToString.Trim)
        Assert.Equal("LOPEZ", fila("APELLIDO").ToString.Trim)
        Assert.Equal("2345678", fila("NUMCEDULA"))
        Assert.Equal("LUQUE", fila("DIRECCION"))
    End Sub

End Class
