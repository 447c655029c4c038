''' <summary>
''' Archivos > Tablas > Cotización de Monedas: the exchange rates of the company's currencies by
''' date (COTIZACIONSET), through SentCotizacionSET.CotizacionSET. The arrows go over the
''' currencies and the grid lists the rates of the one shown (a click puts one in the fields);
''' Nuevo adds the rate of a date, Modificar changes it, Eliminar deletes it, or every rate of the
''' currency when no date is given.
''' </summary>
Public Class Cotizacion
    Inherits Mantenimiento

    Friend txtFecha As New TextBox With {.MaxLength = 10}
    Friend nudCompra As New NumericUpDown With {.DecimalPlaces = 2}
    Friend nudVenta As New NumericUpDown With {.DecimalPlaces = 2}
    Friend WithEvents dgCotizaciones As New DataGridView With {.ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, _
        .MultiSelect = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .Size = New Size(300, 150)}

    Dim sentCotizacion As New SentCotizacionSET.CotizacionSET

    Public Sub New()
        MyBase.New()
        Name = "Cotizacion"
        Text = "Cotización de Monedas"
        lblNumero.Text = "Moneda"
        txtNumero.ReadOnly = True
        txtDescripcion.ReadOnly = True
        Campo("Fecha", txtFecha)
        Campo("Compra", nudCompra)
        Campo("Venta", nudVenta)
        Campo("Cotizaciones", dgCotizaciones)
        CampoClave = txtFecha
    End Sub

    Protected Overrides Function RecorrerCodigo() As DataTable
        Return sentCotizacion.DsRecorrerCodigo(EmpCodigo)
    End Function

    Protected Overrides Sub Mostrar(ByVal clave As Long)
        For Each fila As DataRow In dtCodigo.Rows
            If CLng(fila("CODMONEDA")) = clave Then
                txtNumero.Text = fila("NUMMONEDA").ToString
                txtDescripcion.Text = fila("DESMONEDA").ToString
            End If
        Next
        dgCotizaciones.DataSource = sentCotizacion.DsRecorrerDescripcion(clave)
        Limpiar()
    End Sub

    ''' <summary>Empties the rate; the currency stays while there is one.</summary>
    Protected Overrides Sub Limpiar()
        If Codigo = 0 Then
            MyBase.Limpiar()
            dgCotizaciones.DataSource = Nothing
        Else
            For Each control As Control In New Control() {txtFecha, nudCompra, nudVenta}
                Poner(control, DBNull.Value)
            Next
        End If
    End Sub

    Private Sub dgCotizaciones_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgCotizaciones.CellClick
        If e.RowIndex < 0 Then Exit Sub
        Dim fila As DataRowView = CType(dgCotizaciones.Rows(e.RowIndex).DataBoundItem, DataRowView)
        Poner(txtFecha, fila("FECHAMOVIMIENTO"))
        Poner(nudCompra, fila("COBRO"))
        Poner(nudVenta, fila("VENTA"))
    End Sub

    Protected Overrides Function Validar() As String
        If Codigo = 0 Then Return "No ha indicado la moneda"
        If Not IsDate(txtFecha.Text.Trim) Then Return "No ha indicado la fecha"
        Return ""
    End Function

    Protected Overrides Function GrabarNuevo() As Long
        Return If(sentCotizacion.Insertar(Codigo, txtDescripcion.Text, txtFecha.Text.Trim, TextoSQL(nudCompra), TextoSQL(nudVenta), UsuCodigo, EmpCodigo), Codigo, 0)
    End Function

    Protected Overrides Function GrabarModificacion() As Boolean
        Return sentCotizacion.Modificar(Codigo, txtDescripcion.Text, txtFecha.Text.Trim, TextoSQL(nudCompra), TextoSQL(nudVenta), UsuCodigo, EmpCodigo)
    End Function

    Protected Overrides Function Borrar() As Boolean
        Return sentCotizacion.Eliminar(Codigo, txtDescripcion.Text, txtFecha.Text.Trim, TextoSQL(nudCompra), TextoSQL(nudVenta), UsuCodigo, EmpCodigo)
    End Function

    Protected Overrides Function PreguntaEliminar() As String
        If txtFecha.Text.Trim = "" Then Return "Esta seguro de eliminar todas las cotizaciones de " & txtDescripcion.Text & "?"
        Return "Esta seguro de eliminar la cotización del " & txtFecha.Text.Trim & "?"
    End Function

    Protected Overrides Function BuscarRegistro() As String
        Return BuscarEn("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA")
    End Function

End Class
