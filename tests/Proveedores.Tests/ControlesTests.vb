Imports System.Globalization
Imports System.Threading
Imports Xunit

''' <summary>
''' The rules the screens rest on, through the product's own controls, under es-PY as the
''' program runs: amounts shown and read back, dates typed as dd/MM/yyyy, account codes masked.
''' </summary>
Public Class ControlesTests
    Implements IDisposable

    Private ReadOnly culturaAnterior As CultureInfo = Thread.CurrentThread.CurrentCulture

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("es-PY")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Thread.CurrentThread.CurrentCulture = culturaAnterior
    End Sub

    <Theory>
    <InlineData("1.234,5", "1.234,50", "1234.50")>
    <InlineData("", "0,00", "0.00")>
    <InlineData("-1.234,5", "-1.234,50", "-1234.50")>
    Public Sub TextoText_muestra_el_importe_tecleado_y_su_valor_para_SQL(tecleado As String, mostrado As String, base As String)
        Dim importe As New TxtMoneda.TxtMoneda With {.TxtMonedaDecimales = "2"}
        importe.TextoText(tecleado)
        Assert.Equal(mostrado, importe.Text)
        Assert.Equal(base, importe.TxtMonedaBase)
        Assert.Equal(CDec(base.Replace(".", ",")), CDec(importe.Text))
    End Sub

    <Fact>
    Public Sub TextoSQL_muestra_valores_de_la_base_con_los_decimales_fijados()
        Dim importe As New TxtMoneda.TxtMoneda
        importe.TxtMonedaDecimales = Nothing
        importe.TextoSQL(1234567.5D)
        Assert.Equal("1.234.568", importe.Text)
        Assert.Equal("1234568", importe.TxtMonedaBase)

        importe.TxtMonedaDecimales = 2
        importe.TextoSQL(CStr(7300.125D))
        Assert.Equal("7.300,13", importe.Text)

        importe.TextoSQL(DBNull.Value)
        Assert.Equal("0,00", importe.Text)
        Assert.Equal("0.00", importe.TxtMonedaBase)
    End Sub

    <Fact>
    Public Sub Fecha_tecleada_da_la_cadena_para_SQL_y_la_fecha()
        Dim fecha As New Fecha.Fecha With {.Text = "5/3/2024"}
        Assert.Equal("05/03/2024", fecha.FechaCadena)
        Assert.Equal(New Date(2024, 3, 5), fecha.FechaDate)
        Assert.Equal(fecha.FechaDate, CDate(fecha.FechaCadena))
        Assert.Equal("0", fecha.Mensaje)
    End Sub

    <Fact>
    Public Sub Fecha_incorrecta_da_su_mensaje_y_ninguna_cadena()
        Dim fecha As New Fecha.Fecha With {.Text = "31/02/2024"}
        Assert.Equal("", fecha.FechaCadena)
        Assert.Equal(New Date(1900, 1, 1), fecha.FechaDate)
        Assert.NotEqual("0", fecha.Mensaje)
        fecha.Text = ""
        Assert.Equal("0", fecha.Mensaje)
    End Sub

    <Fact>
    Public Sub Cuenta_se_muestra_con_la_mascara_y_se_lee_sin_ella()
        Dim cuenta As New TextConta.TxtConta With {.Mask = "#&##&##&##&###"}
        cuenta.SetText("1010203001")
        Assert.Equal("1.01.02.03.001", cuenta.Text)
        Assert.Equal("1010203001", cuenta.Cuenta)

        cuenta.SetText("1.01")
        Assert.Equal("1.01", cuenta.Text)
        Assert.Equal("101", cuenta.Cuenta)

        cuenta.Reset = True
        Assert.Equal("", cuenta.Text)
        Assert.Equal("0", cuenta.Cuenta)
    End Sub
End Class
