''' <summary>
''' Archivos > Tablas > Tipo de Retención: the company's withholding types (TIPORETENCION) with their
''' percentage and least base, through SentTipoRetencion.TipoRetencion. The ledger account and the
''' priority of a type are kept as they are.
''' </summary>
Public Class TipoRetencion
    Inherits Mantenimiento

    Friend nudPorcentaje As New NumericUpDown With {.DecimalPlaces = 2}
    Friend nudBaseMinima As New NumericUpDown With {.DecimalPlaces = 2}

    Dim sentTipoRetencion As New SentTipoRetencion.TipoRetencion
    Dim codPlanCuenta As String = "0"
    Dim prioridad As Integer

    Public Sub New()
        MyBase.New()
        Name = "TipoRetencion"
        Text = "Tipos de Retención"
        Campo("Porcentaje", nudPorcentaje)
        Campo("Base mínima", nudBaseMinima)
    End Sub

    Protected Overrides Function RecorrerCodigo() As DataTable
        Return sentTipoRetencion.DsRecorrerCodigo(EmpCodigo).Tables(0)
    End Function

    Protected Overrides Sub Mostrar(ByVal clave As Long)
        Dim fila As DataRow = MostrarFila(sentTipoRetencion.DsRecorrerDescripcion(clave, EmpCodigo).Tables(0), "NUMTIPORETEN", "DESTIPORETEN")
        If fila Is Nothing Then Exit Sub
        Poner(nudPorcentaje, fila("PORCENTAJE"))
        Poner(nudBaseMinima, fila("BASEMINIMA"))
        codPlanCuenta = fila("CODPLANCUENTA").ToString
        prioridad = CInt(Val(fila("PRIORIDAD").ToString))
    End Sub

    Protected Overrides Function GrabarNuevo() As Long
        Return If(sentTipoRetencion.Insertar(txtNumero.Text.Trim, "0", txtDescripcion.Text.Trim, TextoSQL(nudPorcentaje), 0, UsuCodigo, EmpCodigo, TextoSQL(nudBaseMinima)), -1, 0)
    End Function

    Protected Overrides Function GrabarModificacion() As Boolean
        Return sentTipoRetencion.Modificar(txtNumero.Text.Trim, codPlanCuenta, txtDescripcion.Text.Trim, TextoSQL(nudPorcentaje), prioridad, UsuCodigo, EmpCodigo, TextoSQL(nudBaseMinima))
    End Function

    Protected Overrides Function Borrar() As Boolean
        Return sentTipoRetencion.Eliminar(Codigo, txtNumero.Text.Trim, txtDescripcion.Text.Trim, UsuCodigo, EmpCodigo)
    End Function

    Protected Overrides Function BuscarRegistro() As String
        Return BuscarEn("TIPORETENCION", "DESTIPORETEN", "CODTIPORETEN", "NUMTIPORETEN")
    End Function

End Class
