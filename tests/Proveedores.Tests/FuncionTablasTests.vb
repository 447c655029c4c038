Imports Xunit

''' <summary>The lookup helpers of Funcion against the currencies of db/seed.sql (1 GS GUARANIES, 2 DL DOLARES AMERICANOS).</summary>
<Collection("BaseDeDatos")>
Public Class FuncionTablasTests

    Private ReadOnly funcion As New Funcion.Funcion

    <Fact>
    Public Sub Maximo_Validar_Tabla_y_Descripcion_Tabla_responden_con_las_filas_sembradas()
        Assert.Equal(2L, funcion.Maximo("CODMONEDA", "MONEDA"))
        Assert.Equal(2L, funcion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", "DL", "1"))
        Assert.Equal("DOLARES AMERICANOS", funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", "2", "1"))
    End Sub

    <Fact>
    Public Sub Sin_fila_que_coincida_Validar_Tabla_da_0_y_Descripcion_Tabla_el_texto_0()
        Assert.Equal(0L, funcion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", "XX", "1"))
        Assert.Equal("0", funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", "2", "9"))
    End Sub

    <Fact>
    Public Sub Validar_Tabla_de_cuatro_argumentos_busca_sin_empresa_y_admite_la_condicion_entera()
        ' As Funcion.6.vb calls it: the whole condition in campo_buscado, the rest cut off by "---".
        Assert.Equal(2L, funcion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", "DL"))
        Assert.Equal(2L, funcion.Validar_Tabla("CODMONEDA", "MONEDA", "CODMONEDA > 0 ---", ""))
    End Sub

End Class
