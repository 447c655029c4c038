Imports System.Data.SqlClient
Imports Xunit

''' <summary>
''' The main window's menu options: one opens only for a user who has its module, and the screen's
''' buttons follow the user's rights on it (MODULOS, one row per module and user).
''' </summary>
<Collection("BaseDeDatos")>
Public Class MenuTests

    Private ReadOnly base As BaseDeDatos

    Public Sub New(base As BaseDeDatos)
        Me.base = base
        EmpCodigo = 1
        SucCodigo = 1
        NumSistemas = "1"
    End Sub

    ''' <summary>Gives user 2 (who has no module in the seed) the module, with these rights, while the action runs.</summary>
    Private Sub ConModulo(ByVal modulo As String, ByVal ver As Integer, ByVal imprimir As Integer, ByVal accion As Action)
        Ejecutar("INSERT INTO MODULOS (CODMODULO, CODSISTEMAS, CODEMPRESA, DESMODULO, USUARIO, [SELECT], [INSERT], [UPDATE], [DELETE], [PRINT], FECGRA) " &
                 "VALUES (900, 1, 1, @modulo, 2, @ver, 0, 0, 0, @imprimir, GETDATE())", modulo, ver, imprimir)
        Try
            accion()
        Finally
            Ejecutar("DELETE FROM MODULOS WHERE USUARIO = 2", "", 0, 0)
        End Try
    End Sub

    Private Sub Ejecutar(ByVal sql As String, ByVal modulo As String, ByVal ver As Integer, ByVal imprimir As Integer)
        Using cnn As New SqlConnection(base.Conexion), cmd As New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@modulo", modulo)
            cmd.Parameters.AddWithValue("@ver", ver)
            cmd.Parameters.AddWithValue("@imprimir", imprimir)
            cnn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    <Fact>
    Public Sub Con_todos_los_permisos_Bancos_se_abre_con_todos_sus_botones()
        UsuCodigo = 1
        Using mdi As New MDIProveedores
            mdi.Show()
            Assert.Empty(Dialogos(Sub() Clic(mdi.BancosToolStripMenuItem)))
            Dim banco As Banco = mdi.MdiChildren.OfType(Of Banco)().Single()
            For Each boton As Control In {banco.cmdPrimero, banco.cmdSiguiente, banco.cmdBuscar, banco.cmdNuevo, banco.cmdModificar, banco.cmdEliminar}
                Assert.True(boton.Enabled, boton.Name)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Sin_el_modulo_el_acceso_se_niega_y_no_se_abre_nada()
        UsuCodigo = 2
        Using mdi As New MDIProveedores
            mdi.Show()
            Assert.Equal({"Acceso Denegado"}, Dialogos(Sub() Clic(mdi.BancosToolStripMenuItem)))
            Assert.Empty(mdi.MdiChildren)
        End Using
    End Sub

    <Fact>
    Public Sub Con_permiso_solo_de_consulta_los_botones_que_graban_y_el_de_mostrar_quedan_apagados()
        UsuCodigo = 2
        Using mdi As New MDIProveedores
            mdi.Show()
            ConModulo("Banco", 1, 0, Sub()
                                         Assert.Empty(Dialogos(Sub() Clic(mdi.BancosToolStripMenuItem)))
                                         Dim banco As Banco = mdi.MdiChildren.OfType(Of Banco)().Single()
                                         Assert.True(banco.cmdSiguiente.Enabled)
                                         Assert.True(banco.cmdBuscar.Enabled)
                                         Assert.False(banco.cmdNuevo.Enabled)
                                         Assert.False(banco.cmdModificar.Enabled)
                                         Assert.False(banco.cmdEliminar.Enabled)
                                     End Sub)
            ConModulo("Facturas a Pagar por Fecha", 1, 0, Sub()
                                                              Assert.Empty(Dialogos(Sub() Clic(mdi.APagarPorFechaToolStripMenuItem)))
                                                              Assert.False(mdi.MdiChildren.OfType(Of RangoFacturasAPagar)().Single().cmdMostrar.Enabled)
                                                          End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub Los_resumenes_de_gastos_y_la_rendicion_de_pagos_siguen_los_derechos_de_su_modulo_y_no_los_de_otro_resumen()
        UsuCodigo = 2
        Using mdi As New MDIProveedores
            mdi.Show()
            ConModulo("Resumen de Facturas por Fecha", 1, 1, Sub()
                                                                 Assert.Equal({"Acceso Denegado"}, Dialogos(Sub() Clic(mdi.ResumenPorTipoDeGastoToolStripMenuItem)))
                                                                 Assert.Equal({"Acceso Denegado"}, Dialogos(Sub() Clic(mdi.ResumenDeGastosPorCajaToolStripMenuItem)))
                                                                 Assert.Empty(mdi.MdiChildren)
                                                             End Sub)
            ConModulo("Resumen de Facturas por Tipo de Gasto", 1, 1, Sub()
                                                                         Assert.Empty(Dialogos(Sub() Clic(mdi.ResumenPorTipoDeGastoToolStripMenuItem)))
                                                                         Assert.True(mdi.MdiChildren.OfType(Of RangoFacturasTipoGasto)().Single().cmdMostrar.Enabled)
                                                                     End Sub)
            ConModulo("Resumen de IVA en Facturas", 1, 1, Sub()
                                                              Assert.Equal({"Acceso Denegado"}, Dialogos(Sub() Clic(mdi.RendicionDePagosToolStripMenuItem)))
                                                              Assert.Empty(mdi.MdiChildren.OfType(Of RangoRendicionPagos)())
                                                          End Sub)
            ConModulo("Rendición de Pagos", 1, 1, Sub()
                                                      Assert.Empty(Dialogos(Sub() Clic(mdi.RendicionDePagosToolStripMenuItem)))
                                                      Assert.True(mdi.MdiChildren.OfType(Of RangoRendicionPagos)().Single().cmdMostrar.Enabled)
                                                  End Sub)
        End Using
    End Sub

End Class
