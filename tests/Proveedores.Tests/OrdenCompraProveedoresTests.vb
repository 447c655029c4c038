Imports System.Data.SqlClient
Imports System.Reflection
Imports Xunit

''' <summary>The purchase-order screen (OrdenCompraProveedores) driven through its handlers over 005 and 025.</summary>
<Collection("BaseDeDatos")>
Public Class OrdenCompraProveedoresTests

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

    Private Sub Ejecutar(ByVal sql As String)
        Using cnn As New SqlConnection(base.Conexion)
            cnn.Open()
            Call New SqlCommand(sql, cnn).ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Sub Linea(ByVal frm As OrdenCompraProveedores, ByVal descripcion As String, ByVal precio As String, ByVal cantidad As String)
        Clic(frm.CmdNuevo1)
        frm.TextBox9.Text = descripcion
        frm.TxtMoneda3.Text = precio
        frm.TxtMoneda4.Text = cantidad
        frm.TextBox13.Text = "10"
        Clic(frm.CmdGrabar1)
    End Sub

    <Fact>
    Public Sub Una_orden_se_graba_modifica_y_elimina()
        Ejecutar("INSERT INTO TIPOCOMPROBANTE (CODCOMPROBANTE, CODEMPRESA, NUMTIPOCOMPRO, DESCOMPROBANTE) VALUES (80, 1, 'OCP', 'ORDEN DE COMPRA')")
        Ejecutar("INSERT INTO ORDENCOMPRARESPONSABLE (CODRESPONSABLE, CODEMPRESA, NUMRESPONSABLE, DESCRIPCION) VALUES (80, 1, 'R80', 'COMPRAS')")
        Ejecutar("INSERT INTO ORDENCOMPRAORIGEN (CODORIGEN, CODEMPRESA, NUMORIGEN, DESCRIPCION) VALUES (80, 1, 'O80', 'LOCAL')")
        Using frm As New OrdenCompraProveedores
            frm.Show()
            Clic(frm.cmdNuevo)
            Assert.Equal("001", frm.TextBox2.Text)
            Assert.Equal("GS", frm.TextBox8.Text)
            frm.TextBox3.Text = "OCP"
            Dejar(frm.TextBox3)
            Assert.Equal("1", frm.TextBox4.Text)
            frm.TextBox6.Text = "1"
            Dejar(frm.TextBox6)
            frm.TextBox7.Text = "R80"
            Dejar(frm.TextBox7)
            frm.TextBox11.Text = "O80"
            Dejar(frm.TextBox11)
            Assert.Equal({"La orden de compra no tiene detalle"}, Clic(frm.cmdGrabar))
            Assert.Empty(Filas("SELECT * FROM ORDENCOMPRAPROVEEDOR WHERE CODCOMPROBANTE = 80"))

            Linea(frm, "RESMAS A4", "35.000", "10")
            Assert.Equal("350.000", frm.TxtMoneda6.Text)
            Assert.Equal({"Registro grabado"}, Clic(frm.cmdGrabar))
            Dim fila As DataRow = Filas("SELECT CODORDENCOMPRA, NUMEROORDEN, CODPROVEEDOR, CODSUCURSAL, CODMONEDA, TOTALIMPORTE, TOTALIVA FROM ORDENCOMPRAPROVEEDOR WHERE CODCOMPROBANTE = 80")(0)
            Assert.Equal("1", fila("NUMEROORDEN").ToString.Trim)
            Assert.Equal(1, CInt(fila("CODPROVEEDOR")))
            Assert.Equal(350000D, CDec(fila("TOTALIMPORTE")))
            Assert.Equal(31818D, CDec(fila("TOTALIVA")))
            Dim detalle As DataRow = Filas("SELECT DESCRIPCION, COSTO, CANTIDAD, CODIVA, PORCENTAJEIVA FROM ORDENCOMPRAPROVEEDORDETALLE WHERE CODORDENCOMPRA = " & fila("CODORDENCOMPRA").ToString)(0)
            Assert.Equal("RESMAS A4", detalle("DESCRIPCION"))
            Assert.Equal(35000D, CDec(detalle("COSTO")))
            Assert.Equal(10D, CDec(detalle("CANTIDAD")))
            Assert.Equal(3, CInt(detalle("CODIVA")))
            Assert.Single(Filas("SELECT * FROM AUDITORIAMOVIMIENTOS WHERE MODULO = 'Orden de Compra a Proveedor' AND ALTA = 1 AND NUMERO = '1'"))
            ' The screen shows the saved order as read back, its line in the grid.
            Assert.Equal(CLng(fila("CODORDENCOMPRA")), CLng(frm.TextBox4.Tag))
            Assert.Equal("DISTRIBUIDORA SAN JOSE S.A.", frm.Label12.Text)
            Assert.Equal("RESMAS A4", CType(frm.dgDetalle.DataSource, DataTable).Rows(0)("Descripcion"))

            Clic(frm.cmdModificar)
            Linea(frm, "TONER", "200.000", "1")
            Assert.Equal({"Registro grabado"}, Clic(frm.cmdGrabar))
            Assert.Equal(550000D, CDec(Filas("SELECT TOTALIMPORTE FROM ORDENCOMPRAPROVEEDOR WHERE CODCOMPROBANTE = 80")(0)(0)))
            Assert.Equal(2, Filas("SELECT * FROM ORDENCOMPRAPROVEEDORDETALLE WHERE CODORDENCOMPRA = " & fila("CODORDENCOMPRA").ToString).Count)

            Clic(frm.cmdEliminar, DialogResult.Yes)
            Assert.Empty(Filas("SELECT * FROM ORDENCOMPRAPROVEEDOR WHERE CODCOMPROBANTE = 80"))
            Assert.Empty(Filas("SELECT * FROM ORDENCOMPRAPROVEEDORDETALLE WHERE CODORDENCOMPRA = " & fila("CODORDENCOMPRA").ToString))
            Assert.Single(Filas("SELECT * FROM ORDENCOMPRAPROVEEDORELI WHERE CODCOMPROBANTE = 80"))
        End Using
    End Sub

End Class
