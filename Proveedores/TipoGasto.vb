''' <summary>Archivos > Tablas > Tipo de Gastos: the company's expense types (TIPOGASTODET), which the invoices and their reports read.</summary>
Public Class TipoGasto
    Inherits Mantenimiento

    Public Sub New()
        MyBase.New()
        Name = "TipoGasto"
        Text = "Tipos de Gasto"
        Tabla = New TablaSimple("TIPOGASTODET", "CODTIPOGASTODET", "NUMTIPOGASTODET", "DESTIPOGASTODET", "CODEMPRESA", "Tipo de Gasto")
    End Sub

End Class
