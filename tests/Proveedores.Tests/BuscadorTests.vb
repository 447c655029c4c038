Imports System.Reflection
Imports Xunit

''' <summary>The search of Buscar_Tabla: the row chosen in its list is what the Campo* results give back.</summary>
<Collection("BaseDeDatos")>
Public Class BuscadorTests

    Public Sub New(base As BaseDeDatos)
        EmpCodigo = 1
    End Sub

    ''' <summary>Runs the action; when the search opens, types the filter in it and presses the key.</summary>
    Private Shared Sub EnLaBusqueda(ByVal filtro As String, ByVal tecla As Keys, ByVal accion As Action)
        Dim reloj As New Timer With {.Interval = 50}
        AddHandler reloj.Tick, Sub()
                                   Dim busqueda As Buscador = Application.OpenForms.OfType(Of Buscador)().FirstOrDefault()
                                   If busqueda Is Nothing OrElse Not busqueda.Visible Then Return
                                   reloj.Stop()
                                   busqueda.Controls.OfType(Of TextBox)().Single().Text = filtro
                                   GetType(Buscador).GetMethod("ProcessCmdKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(busqueda, {New Message(), tecla})
                               End Sub
        reloj.Start()
        Try
            accion()
        Finally
            reloj.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub La_fila_elegida_queda_en_los_Campo()
        EnLaBusqueda("DOLAR", Keys.Enter, Sub() Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda"))
        Assert.Equal("2", Campo_clave_tablas)
        Assert.Equal("DL", Campo_numero_tablas)
        Assert.Equal("DOLARES AMERICANOS", Campo_descripcion_tablas)
    End Sub

    <Fact>
    Public Sub Una_busqueda_cerrada_sin_elegir_deja_0()
        Campo_clave_tablas = "1"
        EnLaBusqueda("DOLAR", Keys.Escape, Sub() Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda"))
        Assert.Equal("0", Campo_clave_tablas)
        Assert.Equal("0", Campo_descripcion_tablas)
    End Sub

End Class
