''' <summary>Archivos > Tablas > Responsable de Orden Compra: the company's people in charge of purchase orders (ORDENCOMPRARESPONSABLE), through SentOrdenCompraResponsable.OrdenCompraResponsable.</summary>
Public Class ResponsableOrdenCompra
    Inherits Mantenimiento

    Dim sentResponsable As New SentOrdenCompraResponsable.OrdenCompraResponsable

    Public Sub New()
        MyBase.New()
        Name = "ResponsableOrdenCompra"
        Text = "Responsable de Orden de Compra"
    End Sub

    Protected Overrides Function RecorrerCodigo() As DataTable
        Return sentResponsable.DsRecorrerCodigo(EmpCodigo).Tables(0)
    End Function

    Protected Overrides Sub Mostrar(ByVal clave As Long)
        MostrarFila(sentResponsable.DsRecorrerDescripcion(clave, EmpCodigo).Tables(0), "NUMRESPONSABLE", "DESCRIPCION")
    End Sub

    Protected Overrides Function GrabarNuevo() As Long
        Return sentResponsable.Insertar(0, UsuCodigo, CStr(EmpCodigo), txtNumero.Text.Trim, txtDescripcion.Text.Trim)
    End Function

    Protected Overrides Function GrabarModificacion() As Boolean
        Return sentResponsable.Modificar(Codigo, UsuCodigo, txtNumero.Text.Trim, txtDescripcion.Text.Trim, EmpCodigo)
    End Function

    Protected Overrides Function Borrar() As Boolean
        Return sentResponsable.Eliminar(CStr(Codigo), txtNumero.Text.Trim, txtDescripcion.Text.Trim, UsuCodigo, EmpCodigo)
    End Function

    Protected Overrides Function BuscarRegistro() As String
        Return BuscarEn("ORDENCOMPRARESPONSABLE", "DESCRIPCION", "CODRESPONSABLE", "NUMRESPONSABLE")
    End Function

End Class
