Imports Xunit

Public Class CadenasTests

    <Fact>
    Public Sub Reemplazar_cambia_la_coma_decimal_por_punto()
        Assert.Equal("1250.75", Global.Funcion.Cadenas.Reemplazar("1250,75", ",", "."))
        Assert.Equal("", Global.Funcion.Cadenas.Reemplazar(Nothing, ",", "."))
    End Sub

    <Fact>
    Public Sub CountOccurrences_cuenta_las_comas()
        Assert.Equal(0, Global.Funcion.Cadenas.CountOccurrences("1.250", ","))
        Assert.Equal(2, Global.Funcion.Cadenas.CountOccurrences("1,2,3", ","))
        Assert.Equal(0, Global.Funcion.Cadenas.CountOccurrences("", ","))
    End Sub

    <Fact>
    Public Sub NumeroaLetras69_dice_los_millones_aunque_su_grupo_sea_cero()
        Assert.Equal("UN MIL MILLONES ", Global.Funcion.Funcion.NumeroaLetras69(1000000000D))
        Assert.Equal("DOS MIL MILLONES TRESCIENTOS MIL ", Global.Funcion.Funcion.NumeroaLetras69(2000300000D))
        Assert.Equal("DOS MIL CINCO MILLONES ", Global.Funcion.Funcion.NumeroaLetras69(2005000000D))
        ' The same for the amounts in letters of the withholding receipts and the cheques.
        Assert.Equal("UN MIL MILLONES ", Global.Funcion.Funcion.NumeroaLetras(1000000000D))
        Assert.Equal("UN MIL MILLONES CON CINCUENTA ", Global.Funcion.Funcion.NumeroaLetrasDec(1000000000.5D))
    End Sub

End Class
