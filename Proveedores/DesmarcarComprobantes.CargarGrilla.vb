' The pieces of DesmarcarComprobantes that no other piece held: the loading of the grid through the
' data class (CargarGrillaOld did it from a reader) and the match of a typed invoice number.
Partial Public Class DesmarcarComprobantes
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds to the grid the company's unpaid instalments and unpaid cash purchases in the
    ''' currency chosen (TextBox6) due up to Fecha5, within the purchase dates of Fecha7 and Fecha8,
    ''' with the VAT withholding of each at its supplier's rate. Rows already in the grid stay.
    ''' </summary>
    Private Sub cargargrilla()
        Call ArmarCondicion()
        Dim decimales As Integer = If(TextBox6.Text.Trim = "GS", 0, CANDECIMALESIMPORTE)
        Dim dt As DataTable = sentDesmarcarcomprobante.DtCargarDetalleComprobante(EmpCodigo, condicion, condicionContado, TxtMoneda1.TxtMonedaBase, CLng(Val(TextBox6.Tag)))
        If dt Is Nothing Then Exit Sub
        Dim hasta As Date = CDate(Fecha5.Text)
        For Each fila As DataRow In dt.Rows
            If IsDate(fila("FECHAVCTO")) AndAlso CDate(fila("FECHAVCTO")) > hasta Then Continue For
            If YaEnLaGrilla(fila("NUMCOMPRA").ToString, fila("NUMEROCUOTA").ToString) Then Continue For
            codproveedor = CLng(fila("CODPROVEEDOR"))
            numproveedor = fila("NUMPROVEEDOR").ToString
            nROTimbrado = fila("NROTIMBRADO").ToString
            proveedor = fila("PROVEEDOR").ToString
            tipocomprobante = fila("TIPOCOMPROBANTE").ToString
            numcompra = fila("NUMCOMPRA").ToString
            numcompra1 = fila("NUMCOMPRA1").ToString
            numerocuota = fila("NUMEROCUOTA").ToString
            fechacompra = fila("FECHACOMPRA").ToString
            fechavcto = fila("FECHAVCTO").ToString
            moneda = fila("MONEDA").ToString
            modalidad = fila("MODALIDAD").ToString
            porcentaje = CLng(Val(fila("PORCRETEN").ToString))
            dias = If(IsDate(fechavcto), DateDiff(DateInterval.Day, CDate(fechavcto), hasta), 0)
            ImporteIva = sentDesmarcarcomprobante.DatosCompra(CLng(numcompra), CLng(Val(numerocuota)), CDec(fila("IMPORTECUOTA")), decimales)
            IvaRetencion = Math.Round(ImporteIva * porcentaje / 100, decimales)
            BaseNeta = CDec(fila("IMPORTECUOTA")) - ImporteIva
            hayret = If(IvaRetencion > 0, 1, 0)
            TxtMoneda2.TextoSQL(CDec(fila("IMPORTECUOTA")))
            TxtMoneda3.TextoSQL(CDec(fila("SALDOFACTURA")))
            TxtMoneda5.TextoSQL(IvaRetencion)
            TxtMoneda4.TextoSQL(CDec(fila("SALDOFACTURA")) - IvaRetencion)
            TxtMoneda9.TextoSQL(CDec(fila("IMPORTEFACTURA")))
            ' The purchase's exempt and taxed totals, as SentPlanilla.Insertar reads them (plain numbers).
            TxtMoneda6.Text = sentFuncion.Descripcion_Tabla("ISNULL(TOTALEXENTA,0)", "COMPRAS", "CODCOMPRA", numcompra, EmpCodigo)
            TxtMoneda7.Text = sentFuncion.Descripcion_Tabla("ISNULL(TOTALGRAVADA,0)", "COMPRAS", "CODCOMPRA", numcompra, EmpCodigo)
            FlatCheckBox3.Checked = CInt(fila("AUTORIZADO")) = 1
            Call MakeDataGenerar()
        Next
        Call DGStyle2()
        If DtGenerar.Rows.Count <> 0 Then
            DataGrid1.DataSource = DtGenerar
        Else
            DataGrid1.TableStyles.Clear()
            DataGrid1.DataSource = Nothing
        End If
    End Sub

    Private Function YaEnLaGrilla(ByVal codCompra As String, ByVal cuota As String) As Boolean
        For Each fila As DataRow In DtGenerar.Rows
            If fila.RowState <> DataRowState.Deleted AndAlso fila("Codcompra").ToString = codCompra AndAlso fila("Nro. Cuota").ToString = cuota Then Return True
        Next
        Return False
    End Function

    ''' <summary>Whether the invoice number of a row holds the text typed (case aside).</summary>
    Private Function Contiene(ByVal buscado As String, ByVal texto As String) As Boolean
        Return texto IsNot Nothing AndAlso texto.IndexOf(buscado, StringComparison.OrdinalIgnoreCase) >= 0
    End Function

End Class
