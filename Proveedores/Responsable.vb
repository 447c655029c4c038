''' <summary>Archivos > Tablas > Responsable: the company's people in charge of receiving expenses (RESPONSABLERECEPCION), through SentResponsableGasto.ResponsableRecepcion.</summary>
Public Class Responsable
    Inherits Mantenimiento

    Dim sentResponsable As New SentResponsableGasto.ResponsableRecepcion

    Public Sub New()
        MyBase.New()
        Name = "Responsable"
        Text = "Responsables"
    End Sub

    Protected Overrides Function RecorrerCodigo() As DataTable
        Return sentResponsable.DsRecorrerCodigo(EmpCodigo)
    End Function

    Protected Overrides Sub Mostrar(ByVal clave As Long)
        MostrarFila(sentResponsable.DsRecorrerDescripcion(clave), "NUMRESPONSABLERECEPCION", "DESRESPONSABLERECEPCION")
    End Sub

    Protected Overrides Function GrabarNuevo() As Long
        Return If(sentResponsable.Insertar(txtNumero.Text.Trim, txtDescripcion.Text.Trim, UsuCodigo, EmpCodigo), -1, 0)
    End Function

    Protected Overrides Function GrabarModificacion() As Boolean
        Return sentResponsable.Modificar(Codigo, txtNumero.Text.Trim, txtDescripcion.Text.Trim, UsuCodigo, EmpCodigo)
    End Function

    Protected Overrides Function Borrar() As Boolean
        Return sentResponsable.Eliminar(Codigo, txtNumero.Text.Trim, txtDescripcion.Text.Trim, UsuCodigo, EmpCodigo)
    End Function

    Protected Overrides Function BuscarRegistro() As String
        Return BuscarEn("RESPONSABLERECEPCION", "DESRESPONSABLERECEPCION", "CODRESPONSABLERECEPCION", "NUMRESPONSABLERECEPCION")
    End Function

End Class
