Imports System.Data.SqlClient
Imports Xunit

<Collection("BaseDeDatos")>
Public Class RaltetixTests

    Private ReadOnly base As BaseDeDatos

    Public Sub New(base As BaseDeDatos)
        Me.base = base
    End Sub

    <Fact>
    Public Sub DsRecorrerDescripcion_devuelve_el_recibo_con_sus_descripciones()
        ' A receipt of supplier 3 (JUAN BENITEZ) in dollars (DL), paid on 5 March 2025.
        Using cnn As New SqlConnection(base.Conexion)
            cnn.Open()
            Dim cmd As New SqlCommand("INSERT INTO RALTETIX (CODRALTETIX, NUMCOMPROBANTE, CODEMPRESA, CODSUCURSAL, CODCOMPROBANTE, " &
                "CODMONEDA, CODPROVEEDOR, CODUSUARIO, IMPORTE, SALDO, COTIZACION1, COTIZACION1MR, TIPPAGO, FECHAPAGO, FECGRA) " &
                "VALUES (@CODIGO, 15, 1, 1, 4, 2, 3, 1, @IMPORTE, 0, 7300, 7300, 1, @FECHA, @FECHA)", cnn)
            cmd.Parameters.AddWithValue("@CODIGO", 900)
            cmd.Parameters.AddWithValue("@IMPORTE", "100.50")
            cmd.Parameters.AddWithValue("@FECHA", "05/03/2025 10:30")
            cmd.ExecuteNonQuery()
        End Using

        Dim fila As DataRow = New SentRaltetix.Raltetix().DsRecorrerDescripcion(900, 1).Tables(0).Rows(0)

        Assert.Equal("05/03/2025", fila("FECHAPAGO"))
        Assert.Equal("05/03/2025  10:30", fila("FECHAGRABACION"))
        Assert.Equal(733650D, CDec(fila("IMPORTEMONEDAPRINCIPAL")))
        Assert.Equal("DL", fila("NUMMONEDARECIBO"))
        Assert.Equal("BENITEZ, JUAN", fila("NOMBREPROVEEDOR"))
        Assert.Equal("RECIBO DE PAGO", fila("DESCOMPROBANTE"))
    End Sub

End Class
