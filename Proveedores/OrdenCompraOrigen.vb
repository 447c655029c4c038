''' <summary>Archivos > Tablas > Lugar de Origen de Orden de Compra: the company's places purchase orders are issued from (ORDENCOMPRAORIGEN), through SentOrdenCompraOrigen.OrdenCompraOrigen.</summary>
Public Class OrdenCompraOrigen
    Inherits Mantenimiento

    Dim sentOrigen As New SentOrdenCompraOrigen.OrdenCompraOrigen

    Public Sub New()
        MyBase.New()
        Name = "OrdenCompraOrigen"
        Text = "Lugar de Origen de Orden de Compra"
    End Sub

    Protected Overrides Function RecorrerCodigo() As DataTable
        Return sentOrigen.DsRecorrerCodigo(EmpCodigo).Tables(0)
    End Function

    Protected Overrides Sub Mostrar(ByVal clave As Long)
        MostrarFila(sentOrigen.DsRecorrerDescripcion(clave, EmpCodigo).Tables(0), "NUMORIGEN", "DESCRIPCION")
    End Sub

    Protected Overrides Function GrabarNuevo() As Long
        Return sentOrigen.Insertar(0, UsuCodigo, CStr(EmpCodigo), txtNumero.Text.Trim, txtDescripcion.Text.Trim)
    End Function

    Protected Overrides Function GrabarModificacion() As Boolean
        Return sentOrigen.Modificar(Codigo, UsuCodigo, txtNumero.Text.Trim, txtDescripcion.Text.Trim, EmpCodigo)
    End Function

    Protected Overrides Function Borrar() As Boolean
        Return sentOrigen.Eliminar(CStr(Codigo), txtNumero.Text.Trim, txtDescripcion.Text.Trim, UsuCodigo, EmpCodigo)
    End Function

    Protected Overrides Function BuscarRegistro() As String
        Return BuscarEn("ORDENCOMPRAORIGEN", "DESCRIPCION", "CODORIGEN", "NUMORIGEN")
    End Function

End Class
