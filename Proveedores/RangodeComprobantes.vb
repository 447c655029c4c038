''' <summary>
''' Procesos > Rango de Comprobantes: the voucher ranges of this workstation (IpMaquina) in the
''' session's branch (DETPC), through SentRangoComprobanteDetalle: per voucher type the numbers
''' from and to, the last one used, the stamp (timbrado) and its validity, and the printer.
''' </summary>
Public Class RangodeComprobantes
    Inherits Mantenimiento

    Friend cboComprobante As New ComboBox
    Friend nudDesde As New NumericUpDown
    Friend nudHasta As New NumericUpDown
    Friend nudUltimo As New NumericUpDown
    Friend txtTimbrado As New TextBox With {.MaxLength = 20}
    Friend txtInicioValidez As New TextBox With {.MaxLength = 10}
    Friend txtValidez As New TextBox With {.MaxLength = 10}
    Friend txtImpresora As New TextBox With {.MaxLength = 100, .Width = 300}

    Dim sentRango As New SentRangoComprobanteDetalle.SentRangoComprobanteDetalle

    Public Sub New()
        MyBase.New()
        Name = "RangodeComprobantes"
        Text = "Rango de Comprobantes"
        SinDescripcion()
        Campo("Comprobante", cboComprobante)
        Campo("Desde", nudDesde)
        Campo("Hasta", nudHasta)
        Campo("Último", nudUltimo)
        Campo("Timbrado", txtTimbrado)
        Campo("Inicio de validez", txtInicioValidez)
        Campo("Validez", txtValidez)
        Campo("Impresora", txtImpresora)
        CampoClave = cboComprobante
    End Sub

    Protected Overrides Sub CargarListas()
        Lista(cboComprobante, New TablaSimple("TIPOCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "DESCOMPROBANTE", "CODEMPRESA", ""))
    End Sub

    Protected Overrides Function RecorrerCodigo() As DataTable
        Return sentRango.CargarDetPc(EmpCodigo, IpMaquina, SucCodigo)
    End Function

    Protected Overrides Sub Mostrar(ByVal clave As Long)
        For Each fila As DataRow In dtCodigo.Rows
            If CLng(fila("CODCOMPROBANTE")) = clave Then
                Poner(cboComprobante, fila("CODCOMPROBANTE"))
                Poner(nudDesde, fila("RANGO1"))
                Poner(nudHasta, fila("RANGO2"))
                Poner(nudUltimo, fila("ULTIMO"))
                Poner(txtTimbrado, fila("NROTIMBRADO"))
                Poner(txtInicioValidez, CDate(fila("INICIOVALIDEZ")).ToString("dd/MM/yyyy"))
                Poner(txtValidez, CDate(fila("VALIDEZ")).ToString("dd/MM/yyyy"))
                Poner(txtImpresora, fila("IMPRESORA"))
                Exit Sub
            End If
        Next
        Limpiar()
    End Sub

    Protected Overrides Function Validar() As String
        If IsDBNull(Valor(cboComprobante)) Then Return "No ha indicado el comprobante"
        If EsNuevo AndAlso sentRango.ExisteDetPc(IpMaquina, SucCodigo, EmpCodigo, CLng(Valor(cboComprobante))) Then Return "Ya hay un rango de ese comprobante en esta máquina"
        If Not IsDate(txtInicioValidez.Text.Trim) OrElse Not IsDate(txtValidez.Text.Trim) Then Return "No ha indicado la validez del timbrado"
        Return ""
    End Function

    Protected Overrides Function GrabarNuevo() As Long
        Dim comprobante As Long = CLng(Valor(cboComprobante))
        Return If(sentRango.Insertar(EmpCodigo, SucCodigo, IpMaquina, comprobante, nudDesde.Value, nudHasta.Value, nudUltimo.Value, txtTimbrado.Text.Trim, txtImpresora.Text.Trim, UsuCodigo, txtInicioValidez.Text.Trim, txtValidez.Text.Trim), comprobante, 0)
    End Function

    Protected Overrides Function GrabarModificacion() As Boolean
        Return sentRango.Modificar(EmpCodigo, SucCodigo, IpMaquina, Codigo, nudDesde.Value, nudHasta.Value, nudUltimo.Value, txtTimbrado.Text.Trim, txtImpresora.Text.Trim, UsuCodigo, txtInicioValidez.Text.Trim, txtValidez.Text.Trim)
    End Function

    Protected Overrides Function Borrar() As Boolean
        Return sentRango.Eliminar(EmpCodigo, SucCodigo, IpMaquina, Codigo)
    End Function

    Protected Overrides Function PreguntaEliminar() As String
        Return "Esta seguro de eliminar el rango de " & cboComprobante.Text & "?"
    End Function

    Protected Overrides Function BuscarRegistro() As String
        Return BuscarEn("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO")
    End Function

End Class
