''' <summary>
''' Archivos > Tablas > Tipo de Forma de Pago: the company's ways of paying (TIPOPAGO) and whether
''' each is cash, through SentTipoPago.TipoPagoProveedor. The ledger account, priority, agenda mark
''' and collection method of a type are kept as they are.
''' </summary>
Public Class TipoPago
    Inherits Mantenimiento

    Friend chkEfectivo As New CheckBox

    Dim sentTipoPago As New SentTipoPago.TipoPagoProveedor
    Dim codPlanCuenta As String = "0"
    Dim prioridad As String = "0"
    Dim agenda As Integer
    Dim codForCobro As String = "0"

    Public Sub New()
        MyBase.New()
        Name = "TipoPago"
        Text = "Tipos de Forma de Pago"
        Campo("Efectivo", chkEfectivo)
    End Sub

    Protected Overrides Function RecorrerCodigo() As DataTable
        Return sentTipoPago.DsRecorrerCodigo(EmpCodigo).Tables(0)
    End Function

    Protected Overrides Sub Mostrar(ByVal clave As Long)
        Dim fila As DataRow = MostrarFila(sentTipoPago.DsRecorrerDescripcion(clave, EmpCodigo).Tables(0), "NUMTIPOPAGO", "DESTIPOPAGO")
        If fila Is Nothing Then Exit Sub
        Poner(chkEfectivo, fila("TIPOEFECTIVO"))
        codPlanCuenta = fila("CODPLANCUENTA").ToString
        prioridad = CStr(Val(fila("PRIORIDAD").ToString))
        agenda = CInt(fila("AGENDA"))
        codForCobro = fila("CODFORCOBRO").ToString
    End Sub

    Protected Overrides Function GrabarNuevo() As Long
        Return If(sentTipoPago.Insertar(txtNumero.Text.Trim, txtDescripcion.Text.Trim, "0", "0", Valor(chkEfectivo), 0, UsuCodigo, EmpCodigo, "0") = -1, -1, 0)
    End Function

    Protected Overrides Function GrabarModificacion() As Boolean
        Return sentTipoPago.Modificar(txtNumero.Text.Trim, txtDescripcion.Text.Trim, codPlanCuenta, prioridad, Valor(chkEfectivo), agenda, UsuCodigo, EmpCodigo, codForCobro) = -1
    End Function

    Protected Overrides Function Borrar() As Boolean
        Return sentTipoPago.Eliminar(Codigo)
    End Function

    Protected Overrides Function BuscarRegistro() As String
        Return BuscarEn("TIPOPAGO", "DESTIPOPAGO", "CODTIPOPAGO", "NUMTIPOPAGO")
    End Function

End Class
