Imports System.Globalization

''' <summary>
''' Proveedores > Proveedores > Proveedores: the company's supplier settings (PROVEEDORESCONFIG),
''' per currency the withholding percentage and the least amount withheld, through
''' SentProveedoresConfig.
''' </summary>
Public Class ProveedoresConfig
    Inherits Mantenimiento

    Friend cboMoneda As New ComboBox
    Friend nudPorcentaje As New NumericUpDown With {.DecimalPlaces = 2}
    Friend nudImporteMinimo As New NumericUpDown With {.DecimalPlaces = 2}

    Dim sentConfig As New SentProveedoresConfig.SentProveedoresConfig

    Public Sub New()
        MyBase.New()
        Name = "ProveedoresConfig"
        Text = "Configuración de Proveedores"
        SinDescripcion()
        Campo("Moneda", cboMoneda)
        Campo("Retención (%)", nudPorcentaje)
        Campo("Importe mínimo", nudImporteMinimo)
    End Sub

    Protected Overrides Sub CargarListas()
        Lista(cboMoneda, New TablaSimple("MONEDA", "CODMONEDA", "NUMMONEDA", "DESMONEDA", "CODEMPRESA", ""))
    End Sub

    Protected Overrides Function RecorrerCodigo() As DataTable
        Return sentConfig.DsRecorrerCodigo(EmpCodigo)
    End Function

    Protected Overrides Sub Mostrar(ByVal clave As Long)
        Dim dt As DataTable = sentConfig.DsRecorrerDescripcion(clave, EmpCodigo)
        If dt.Rows.Count = 0 Then
            Limpiar()
            Exit Sub
        End If
        Poner(cboMoneda, dt.Rows(0)("CODMONEDA"))
        Poner(nudPorcentaje, dt.Rows(0)("PORCENTAJERETEN"))
        Poner(nudImporteMinimo, dt.Rows(0)("IMPORTEMINRETEN"))
    End Sub

    Protected Overrides Function Validar() As String
        If IsDBNull(Valor(cboMoneda)) Then Return "No ha indicado la moneda"
        Return ""
    End Function

    ''' <summary>The data class reads the amounts as typed here: a comma before the decimals.</summary>
    Private Shared Function Texto(ByVal numero As NumericUpDown) As String
        Return numero.Value.ToString(New CultureInfo("es-PY"))
    End Function

    Protected Overrides Function GrabarNuevo() As Long
        Return If(sentConfig.Insertar(UsuCodigo, EmpCodigo, Valor(cboMoneda), Texto(nudPorcentaje), Texto(nudImporteMinimo)), -1, 0)
    End Function

    Protected Overrides Function GrabarModificacion() As Boolean
        Return sentConfig.Modificar(Codigo, UsuCodigo, EmpCodigo, Valor(cboMoneda), Texto(nudPorcentaje), Texto(nudImporteMinimo))
    End Function

    Protected Overrides Function Borrar() As Boolean
        Return sentConfig.Eliminar(CStr(Codigo))
    End Function

    Protected Overrides Function PreguntaEliminar() As String
        Return "Esta seguro de eliminar la configuración de " & cboMoneda.Text & "?"
    End Function

    Protected Overrides Function BuscarRegistro() As String
        Return BuscarEn("PROVEEDORESCONFIG P INNER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA", "M.DESMONEDA", "P.CODCONFIG", "M.NUMMONEDA", "P.CODEMPRESA =")
    End Function

End Class
