Imports System.Globalization
Imports System.Threading
Imports Xunit

<Collection("BaseDeDatos")>
Public Class ConceptoTests

    <Fact>
    Public Sub Un_concepto_se_inserta_modifica_lee_y_borra()
        Dim concepto As New SentConcepto.Concepto
        Dim codigo As Integer = concepto.Insertar(0, 1, "1", "PRU", "CONCEPTO DE PRUEBA")
        Dim fila As DataRow = concepto.DsRecorrerDescripcion(codigo, 1).Tables(0).Rows(0)
        Assert.Equal("PRU", fila("NUMCONCEPTO"))
        Assert.Equal("CONCEPTO DE PRUEBA", fila("DESCONCEPTO"))

        Assert.True(concepto.Modificar(1, codigo, 1, "PRU2", "CONCEPTO CAMBIADO"))
        fila = concepto.DsRecorrerDescripcion(codigo, 1).Tables(0).Rows(0)
        Assert.Equal("PRU2", fila("NUMCONCEPTO"))
        Assert.Equal("CONCEPTO CAMBIADO", fila("DESCONCEPTO"))

        Assert.True(concepto.Eliminar(CStr(codigo), "PRU2", "CONCEPTO CAMBIADO", 1, 1))
        Assert.Equal(0, concepto.DsRecorrerDescripcion(codigo, 1).Tables(0).Rows.Count)

        ' On a machine that writes dates month first, after the 12th of a month, inserting threw.
        Dim cultura As CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Try
            codigo = concepto.Insertar(0, 1, "1", "MES", "MES PRIMERO")
        Finally
            Thread.CurrentThread.CurrentCulture = cultura
        End Try
        Assert.Equal("MES", concepto.DsRecorrerDescripcion(codigo, 1).Tables(0).Rows(0)("NUMCONCEPTO"))
    End Sub

End Class
