' The pieces of Planilla_Hasta_14122021_SIN_RET10 that no other piece held: the frame of the
' focused box (as NotaCredito draws it), the start of a new sheet and the loading of the lines
' DesmarcarComprobantes hands it in DT (the columns of its grid are the sheet's).
Partial Public Class Planilla_Hasta_14122021_SIN_RET10
    Inherits System.Windows.Forms.Form

    Public Sub MoverLinea(ByVal a As Object, ByVal Mostrar As Boolean)
        ' Brings the lines to the front so the frame is not hidden behind the control it
        ' surrounds.
        Linea1.BringToFront()
        Linea2.BringToFront()
        Linea3.BringToFront()
        Linea4.BringToFront()
        Linea5.BringToFront()
        Linea6.BringToFront()
        Linea1.Visible = Mostrar
        Linea2.Visible = Mostrar
        Linea3.Visible = Mostrar
        Linea4.Visible = Mostrar
        Linea5.Visible = Mostrar
        Linea6.Visible = Mostrar
        ' Draws a six-piece frame around control a, which is late bound and must expose Location,
        ' Width and Height. For example, a control at (100, 50) that is 80 wide gets Linea2 at y
        ' 69, spanning x 98 to 182.
        Linea1.SetBounds(a.Location.X - 2, a.Location.Y - 25, 3, 45)
        Linea2.SetBounds(a.Location.X - 2, a.Location.Y + 19, a.Width + 4, 3)
        Linea3.SetBounds(a.Location.X + a.Width - 1, a.Location.Y - 2, 3, a.Height + 2)
        Linea4.SetBounds(a.Location.X + a.Width - 16, a.Location.Y - 2, 15, 3)
        Linea5.SetBounds(a.Location.X + a.Width - 18, a.Location.Y - 25, 3, 25)
        Linea6.SetBounds(a.Location.X - 2, a.Location.Y - 25, a.Width - 16, 3)
    End Sub

    ''' <summary>Empties the sheet for a new one.</summary>
    Private Sub Nuevo()
        DeshabilitarBotones()
        limpiar()
        Me.cmdGrabar.Text = "&Grabar"
        Me.Fecha1.Text = Today.ToString("dd/MM/yyyy")
    End Sub

    ''' <summary>Adds the lines in DT to the sheet and shows their totals.</summary>
    Private Sub CargarDetalleOtro()
        If DT Is Nothing Then Exit Sub
        For Each r As DataRow In DT.Rows
            If r.RowState = DataRowState.Deleted Then Continue For
            CODPROVEEDOR = CInt(Val(r("codProveedor").ToString))
            NUMPROVEEDOR = r("Nro. Proveedor").ToString
            PROVEEDOR = r("Proveedor").ToString
            FACTURA = r("Factura").ToString
            NUMEROCUOTA = CInt(Val(r("Nro. Cuota").ToString))
            MONEDA = r("Moneda").ToString
            IMPORTES = Importe(r("ImporteCuota"))
            IMPORTEPAGO = Importe(r("Importe Pago"))
            SALDO = Importe(r("Saldo Factura"))
            IMPORTERETENCION = Importe(r("Retencion"))
            PORCENRETEN = CLng(Val(r("Porcentaje").ToString))
            CODCOMPRA = CLng(Val(r("Codcompra").ToString))
            FECHACOMPRA = r("Fecha de Compra").ToString
            VCTO = r("Vencimiento").ToString
            IvaRetencion = Importe(r("VALORIVA"))
            ImporteFacturas = Importe(r("MONTO"))
            BaseNeta = Importe(r("BASE"))
            IMPORTECOMPRA = Importe(r("IMPORTECOMPRA"))
            IMPORTEIVA = Importe(r("IMPORTEIVA"))
            exenta = Importe(r("EXENTA"))
            totalGravadaCompra = Importe(r("GRAVADA"))
            NROORDEN = Importe(r("NROORDEN"))
            NRORET = r("NRORET").ToString
            NROEMISION = r("NROEMISION").ToString
            numerotimbrado = r("NROTIMBRADO").ToString
            hayret = CInt(Val(r("EXISTERET").ToString))
            MakeDataSet()
        Next
        MakeDataStyle()
        dgDetalle.DataSource = detPlanilla
        Dim cuotas, retenciones, pagos As Decimal
        For Each fila As DataRow In detPlanilla.Rows
            cuotas += Importe(fila("ImporteCuota"))
            retenciones += Importe(fila("Retencion"))
            pagos += Importe(fila("Importe Pago"))
        Next
        TxtMoneda12.TextoText(cuotas)
        TxtMoneda8.TextoText(retenciones)
        TxtMoneda9.TextoText(pagos)
    End Sub

    ''' <summary>An amount of the grid ("1.234,50" as the boxes show it); 0 when empty.</summary>
    Private Shared Function Importe(ByVal valor As Object) As Decimal
        If IsDBNull(valor) OrElse CStr(valor).Trim = "" Then Return 0
        Return CDec(valor)
    End Function

End Class
