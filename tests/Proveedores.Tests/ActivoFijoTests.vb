Imports System.Data.SqlClient
Imports System.Reflection
Imports Xunit

''' <summary>The fixed-asset screen (ActivoFijo) driven through its toolbar over sentActivoFijo (023).</summary>
<Collection("BaseDeDatos")>
Public Class ActivoFijoTests

    Private ReadOnly base As BaseDeDatos

    Public Sub New(base As BaseDeDatos)
        Me.base = base
        EmpCodigo = 1
        SucCodigo = 1
        UsuCodigo = 1
        NumSistemas = "1"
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

    <Fact>
    Public Sub Un_activo_se_graba_modifica_y_elimina()
        Using frm As New ActivoFijo
            frm.Show()
            Clic(frm.cmdNuevo)
            Assert.Equal("GS", frm.TextBox4.Text)
            Assert.Equal("01", frm.TextBox17.Text)
            frm.TextBox2.Text = "AF01"
            Assert.Equal({"Descripcion no puede quedar en blanco"}, Clic(frm.cmdGrabar))
            Assert.Empty(Filas("SELECT * FROM ACTIVOFIJO WHERE NUMACTIVO = 'AF01'"))

            frm.TextBox3.Text = "NOTEBOOK"
            frm.TextBox5.Text = "15/01/2025"
            frm.TextBox9.Text = "1"
            Dejar(frm.TextBox9)
            frm.TxtMoneda3.Text = "5.000.000"
            frm.TextBox24.Text = "20/01/2025"
            Assert.Equal({"Registro grabado"}, Clic(frm.cmdGrabar))
            Dim fila As DataRow = Filas("SELECT CODACTIVO, DESACTIVO, COSTO, CODPROVEEDOR, CODCENTRO, CODMONEDA, CODEMPRESA, CONVERT(VARCHAR(10), FECADQUISICION, 103) AS FECHA FROM ACTIVOFIJO WHERE NUMACTIVO = 'AF01'")(0)
            Assert.Equal("NOTEBOOK", fila("DESACTIVO").ToString.Trim)
            Assert.Equal(5000000D, CDec(fila("COSTO")))
            Assert.Equal(1, CInt(fila("CODPROVEEDOR")))
            Assert.Equal(1, CInt(fila("CODCENTRO")))
            Assert.Equal(1, CInt(fila("CODMONEDA")))
            Assert.Equal(1, CInt(fila("CODEMPRESA")))
            Assert.Equal("15/01/2025", fila("FECHA"))
            ' The screen shows the saved asset as read back through the data class.
            Assert.Equal(CLng(fila("CODACTIVO")), CLng(frm.TextBox2.Tag))
            Assert.Equal("DISTRIBUIDORA SAN JOSE S.A.", frm.Label17.Text.Trim(" "c, ","c))
            Assert.Equal("ADMINISTRACION", frm.Label23.Text)

            Clic(frm.cmdModificar)
            frm.TextBox3.Text = "NOTEBOOK 15"
            Assert.Equal({"Registro grabado"}, Clic(frm.cmdGrabar))
            Assert.Equal("NOTEBOOK 15", Filas("SELECT DESACTIVO FROM ACTIVOFIJO WHERE NUMACTIVO = 'AF01'")(0)(0).ToString.Trim)

            Clic(frm.cmdEliminar, DialogResult.Yes)
            Assert.Empty(Filas("SELECT * FROM ACTIVOFIJO WHERE NUMACTIVO = 'AF01'"))
        End Using
    End Sub

    <Fact>
    Public Sub Cambiar_la_sucursal_de_un_activo_graba_la_nueva()
        If Filas("SELECT CODSUCURSAL FROM SUCURSAL WHERE CODSUCURSAL = 47").Count = 0 Then
            Using cnn As New SqlConnection(base.Conexion)
                cnn.Open()
                Call New SqlCommand("INSERT INTO SUCURSAL (CODSUCURSAL, CODEMPRESA, NUMSUCURSAL, DESSUCURSAL) VALUES (47, 1, '006', 'SUCURSAL ESTE')", cnn).ExecuteNonQuery()
            End Using
        End If
        Using frm As New ActivoFijo
            frm.Show()
            Clic(frm.cmdNuevo)
            frm.TextBox2.Text = "AF02"
            frm.TextBox3.Text = "IMPRESORA"
            frm.TextBox5.Text = "15/01/2025"
            frm.TextBox9.Text = "1"
            Dejar(frm.TextBox9)
            frm.TxtMoneda3.Text = "1.000.000"
            frm.TextBox21.Text = "001"
            Dejar(frm.TextBox21)
            Assert.Equal({"Registro grabado"}, Clic(frm.cmdGrabar))
            Assert.Equal(1, CInt(Filas("SELECT CODSUCURSAL FROM ACTIVOFIJO WHERE NUMACTIVO = 'AF02'")(0)(0)))

            Clic(frm.cmdModificar)
            frm.TextBox21.Text = "006"
            Dejar(frm.TextBox21)
            Assert.Equal("SUCURSAL ESTE", frm.Label47.Text)
            Assert.Equal({"Registro grabado"}, Clic(frm.cmdGrabar))
            Assert.Equal(47, CInt(Filas("SELECT CODSUCURSAL FROM ACTIVOFIJO WHERE NUMACTIVO = 'AF02'")(0)(0)))

            Clic(frm.cmdEliminar, DialogResult.Yes)
            Assert.Empty(Filas("SELECT * FROM ACTIVOFIJO WHERE NUMACTIVO = 'AF02'"))
        End Using
    End Sub

    <Fact>
    Public Sub La_fecha_de_inventario_tecleada_con_sus_barras_o_cerrada_con_Enter_no_duplica_la_barra()
        Using frm As New ActivoFijo
            frm.Show()
            TeclearCaracteres(frm.TextBox24, "20/01/2025")
            Assert.Equal("20/01/2025", frm.TextBox24.Text)
            Intro(frm.TextBox24, "20/01")
            Assert.Equal("20/01", frm.TextBox24.Text)
        End Using
    End Sub

End Class
