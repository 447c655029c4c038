''' <summary>Archivos > Tablas > Conceptos de Notas de Crédito: the company's credit-note concepts (PAGONCCONCEPTO), through SentConcepto.Concepto.</summary>
Public Class Concepto
    Inherits Mantenimiento

    Dim sentConcepto As New SentConcepto.Concepto

    Public Sub New()
        MyBase.New()
        Name = "Concepto"
        Text = "Conceptos de Notas de Crédito"
    End Sub

    Protected Overrides Function RecorrerCodigo() As DataTable
        Return sentConcepto.DsRecorrerCodigo(EmpCodigo).Tables(0)
    End Function

    Protected Overrides Sub Mostrar(ByVal clave As Long)
        MostrarFila(sentConcepto.DsRecorrerDescripcion(clave, EmpCodigo).Tables(0), "NUMCONCEPTO", "DESCONCEPTO")
    End Sub

    Protected Overrides Function GrabarNuevo() As Long
        Return sentConcepto.Insertar(0, UsuCodigo, CStr(EmpCodigo), txtNumero.Text.Trim, txtDescripcion.Text.Trim)
    End Function

    Protected Overrides Function GrabarModificacion() As Boolean
        Return sentConcepto.Modificar(EmpCodigo, Codigo, UsuCodigo, txtNumero.Text.Trim, txtDescripcion.Text.Trim)
    End Function

    Protected Overrides Function Borrar() As Boolean
        Return sentConcepto.Eliminar(CStr(Codigo), txtNumero.Text.Trim, txtDescripcion.Text.Trim, UsuCodigo, EmpCodigo)
    End Function

    Protected Overrides Function BuscarRegistro() As String
        Return BuscarEn("PAGONCCONCEPTO", "DESCONCEPTO", "CODCONCEPTO", "NUMCONCEPTO")
    End Function

End Class
