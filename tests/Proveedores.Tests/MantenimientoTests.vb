Imports System.Data.SqlClient
Imports Xunit

''' <summary>
''' The table-maintenance screens driven through their buttons: a new row lands, a change is saved,
''' the row is deleted, and an empty description (or what stands for it) is refused with a message.
''' </summary>
<Collection("BaseDeDatos")>
Public Class MantenimientoTests

    Private ReadOnly base As BaseDeDatos

    Public Sub New(base As BaseDeDatos)
        Me.base = base
        EmpCodigo = 1
        SucCodigo = 1
        UsuCodigo = 1
        NumSistemas = "1"
        IpMaquina = "127.0.0.1"
    End Sub

    ''' <summary>Clicks the button and gives back what the windows it opened said.</summary>
    Private Shared Function Clic(ByVal boton As Control, Optional ByVal respuesta As DialogResult = DialogResult.OK) As List(Of String)
        Return Dialogos(Sub() Pantallas.Clic(boton), respuesta)
    End Function

    ''' <summary>The rows the query finds in the stand-in.</summary>
    Private Function Filas(ByVal sql As String) As DataRowCollection
        Dim dt As New DataTable
        Using da As New SqlDataAdapter(sql, base.Conexion)
            da.Fill(dt)
        End Using
        Return dt.Rows
    End Function

    <Fact>
    Public Sub Banco_por_la_tabla_compartida()
        Using frm As New Banco
            frm.Show()
            Clic(frm.cmdNuevo)
            frm.txtNumero.Text = "BNF"
            Assert.Equal({"No ha indicado la descripción"}, Clic(frm.cmdGrabar))
            Assert.Empty(Filas("SELECT * FROM BANCO WHERE NUMBANCO = 'BNF'"))

            frm.txtDescripcion.Text = "BANCO NACIONAL"
            Assert.Equal({"Registro grabado"}, Clic(frm.cmdGrabar))
            Dim fila As DataRow = Filas("SELECT CODBANCO, DESBANCO, CODEMPRESA FROM BANCO WHERE NUMBANCO = 'BNF'")(0)
            Assert.Equal("BANCO NACIONAL", fila("DESBANCO").ToString.Trim)
            Assert.Equal(1, CInt(fila("CODEMPRESA")))
            Assert.Single(Filas("SELECT * FROM AUDITORIATABLAS WHERE TABLA = 'Banco' AND ALTA = 1 AND CODIGOREGISTRO = 'Código = BNF'"))

            Clic(frm.cmdModificar)
            Assert.False(frm.txtNumero.Enabled)
            frm.txtDescripcion.Text = "BANCO NACIONAL DE FOMENTO"
            Assert.Equal({"Registro grabado"}, Clic(frm.cmdGrabar))
            Assert.Equal("BANCO NACIONAL DE FOMENTO", Filas("SELECT DESBANCO FROM BANCO WHERE NUMBANCO = 'BNF'")(0)(0).ToString.Trim)

            Clic(frm.cmdEliminar, DialogResult.Yes)
            Assert.Empty(Filas("SELECT * FROM BANCO WHERE NUMBANCO = 'BNF'"))
            Assert.Single(Filas("SELECT * FROM AUDITORIATABLAS WHERE TABLA = 'Banco' AND BAJA = 1"))
        End Using
    End Sub

End Class
