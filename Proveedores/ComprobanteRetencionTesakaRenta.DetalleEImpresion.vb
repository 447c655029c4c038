' Builds the detail grid of purchase installments (dtCompras) for a tax retention voucher, keeps
' its totals, and prints the voucher. CargarCuotas walks a purchase's pending installments and
' passes each to agregarDetalleAutomatico, which validates the entry fields and rejects duplicates
' before adding a row and clearing the entry area with limpiarDetalle. EliminarDetalle removes the
' selected row, renumbers the rest and calls MakeTotales, which sums the rows net of purchase
' returns. EstadoDetalle and Linea carry the edit state, and TextBox7.Tag carries the current
' purchase code. The print methods feed a report from the voucher code in TextBox5.Tag.
Partial Public Class ComprobanteRetencionTesakaRenta
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Recomputes every total from scratch over all rows of dtCompras, so it is safe to call after
    ''' any add or delete; Renta is summed but never reduced by returns.
    ''' </summary>
    Public Sub MakeTotales()

        Dim i As Integer
        Dim nro As Decimal
        Dim exentas As Decimal = 0
        Dim gravadas As Decimal = 0
        Dim iva As Decimal = 0
        Dim Retenido As Decimal = 0
        Dim Renta As Decimal = 0

        Dim Modalidad As String
        Dim devTotal As String
        Dim devexe As String
        Dim devgra As String
        Dim devIva As String

        nro = 0
        exentas = 0
        gravadas = 0
        iva = 0
        Retenido = 0
        Renta = 0

        ' Each row's amounts are added first, then that purchase's returns are looked up by its
        ' CodCompra and subtracted.
        For i = 0 To dtCompras.Rows.Count - 1
            nro += CDec(dtCompras.Rows(i).Item("TotalCompra"))
            exentas += CDec(dtCompras.Rows(i).Item("ImporteExenta"))
            gravadas += CDec(dtCompras.Rows(i).Item("ImporteGravada"))
            iva += CDec(dtCompras.Rows(i).Item("TotalIva"))
            Retenido += CDec(dtCompras.Rows(i).Item("ImporteRetenido"))
            Renta += CDec(dtCompras.Rows(i).Item("ImporteRenta"))

            ' Returns the summed TOTALDEVOLUCION of this purchase's returns and its payment mode,
            ' both as strings from the company-scoped lookup.
            devTotal = sentFuncion.Descripcion_Tabla("SUM(TOTALDEVOLUCION)", "DEVOLUCIONCOMPRA", "CODCOMPRA", CDec(dtCompras.Rows(i).Item("CodCompra")).ToString, Principal.EmpCodigo)
            Modalidad = sentFuncion.Descripcion_Tabla("MODALIDADPAGO", "COMPRAS", "CODCOMPRA", CDec(dtCompras.Rows(i).Item("CodCompra")).ToString, Principal.EmpCodigo)
            ' Returns are deducted only when the returned total is not the string "0" and the
            ' purchase's payment mode is 0; any other mode keeps the gross amounts.
            If devTotal <> "0" And CDbl(Modalidad) = 0 Then
                devexe = sentFuncion.Descripcion_Tabla("SUM(TOTALEXENTA)", "DEVOLUCIONCOMPRA", "CODCOMPRA", CDec(dtCompras.Rows(i).Item("CodCompra")).ToString, Principal.EmpCodigo)
                devgra = sentFuncion.Descripcion_Tabla("SUM(TOTALGRAVADA)", "DEVOLUCIONCOMPRA", "CODCOMPRA", CDec(dtCompras.Rows(i).Item("CodCompra")).ToString, Principal.EmpCodigo)
                devIva = sentFuncion.Descripcion_Tabla("SUM(TOTALIVA)", "DEVOLUCIONCOMPRA", "CODCOMPRA", CDec(dtCompras.Rows(i).Item("CodCompra")).ToString, Principal.EmpCodigo)

                ' The looked-up sums are rewritten from dot to comma before CDec, which parses by
                ' the current culture; a returned total of 1500 for a row with 10000 leaves 8500
                ' in nro.
                nro -= CDec(devTotal.Replace(".", ","))
                exentas -= CDec(devexe.Replace(".", ","))
                gravadas -= CDec(devgra.Replace(".", ","))
                iva -= CDec(devIva.Replace(".", ","))
                ' Retained VAT drops by the returned VAT times the line's own percentage (Porcentaje).
                ' For example, 1000 of returned VAT at 30 takes 300 off Retenido.
                Retenido -= ((CDec(devIva.Replace(".", ",")) * CDec(dtCompras.Rows(i).Item("Porcentaje"))) / 100)

            End If

        Next
        ' Totals go to the display fields in the order exempt, taxed, VAT, grand total, retained
        ' and income tax.
        TxtMoneda10.Text = exentas
        TxtMoneda3.Text = gravadas
        TxtMoneda4.Text = iva
        TxtMoneda2.Text = nro
        TxtMoneda5.Text = Retenido
        TxtMoneda31.Text = Renta

        TxtMoneda10.TextoSQL(TxtMoneda10.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        TxtMoneda31.TextoSQL(TxtMoneda31.Text)
    End Sub

    ''' <summary>
    ''' Starts a fresh line: clears the entry fields and moves focus to the purchase field.
    ''' </summary>
    Public Sub agregarNuevoDetalle()

        limpiarDetalle()
        TextBox7.Focus()

    End Sub

    ''' <summary>
    ''' Resets the entry area to the new-line state; Tags go to 0 because later code reads the
    ''' purchase code with Val(TextBox7.Tag).
    ''' </summary>
    Sub limpiarDetalle()

        TextBox7.Tag = 0
        TextBox7.Text = ""
        TxtMoneda9.Tag = 0
        TxtMoneda9.Text = ""
        Fecha2.ResetText()
        TextBox11.Text = ""
        TextBox11.Tag = 0
        TxtMoneda20.Text = ""
        TxtMoneda21.Text = ""
        TxtMoneda27.Text = "" 'gravada
        TxtMoneda28.Text = "" 'exenta
        TxtMoneda14.Text = ""
        TxtMoneda19.Text = "" 'PorcRetencion
        TxtMoneda11.Text = "" 'ImporteRetenido
        TxtMoneda1.Text = ""
        TxtMoneda29.Text = "" 'PorcRenta
        TxtMoneda30.Text = "" 'Imporeta Renta
        TxtMoneda6.Text = ""
        TxtMoneda12.Text = ""

        ' EstadoDetalle 0 with Linea 0 means no grid line is being edited, which the duplicate
        ' check in agregarDetalleAutomatico and EliminarDetalle both test.
        EstadoDetalle = 0
        Linea = 0

        ' Restores two decimals on the percentage fields and reopens the amount fields, which
        ' other code may have set read-only.
        TxtMoneda19.TxtMonedaDecimales = 2
        TxtMoneda29.TxtMonedaDecimales = 2
        TxtMoneda28.ReadOnly = False
        TxtMoneda27.ReadOnly = False
        TxtMoneda1.ReadOnly = False
        TxtMoneda14.ReadOnly = False
    End Sub
    ''' <summary>
    ''' Deletes the grid line held in Linea (1-based) after confirmation, only while the form is in
    ''' save mode and a line is selected.
    ''' </summary>
    Public Sub EliminarDetalle()
        If cmdGrabar.Enabled = True And EstadoDetalle <> 0 Then
            If cmdGrabar.Text = "&Grabar" Then
                If Linea <> 0 Then
                    'Preguntar existencia
                    If MsgBox("¿Desea eliminar este detalle?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Retención") = MsgBoxResult.Yes Then
                        Dim ds As New DataSet
                        Dim i As Integer
                        ' Linea is converted to a 0-based row index before being reset, so the
                        ' index survives the reset.
                        i = Linea - 1

                        Linea = 0
                        Try
                            dtCompras.Rows(i).Delete()
                        Catch ex As Exception
                            Mensaje("Seleccione una linea!")
                        End Try

                        ' Renumbers the Compra column as 1, 2, 3… so it keeps matching row
                        ' positions after a deletion.
                        For i = 0 To dtCompras.Rows.Count - 1
                            dtCompras.Rows(i).Item("Compra") = i + 1
                        Next
                        EstadoDetalle = 0
                        MakeTotales()
                    Else
                        ' On "No" the grid selection is dropped; both answers then fall through to
                        ' clearing the entry area.
                        dgCompras.UnSelect(dgCompras.CurrentRowIndex)
                        TextBox7.Focus()
                    End If
                    limpiarDetalle()
                End If

                ' Unbinds and clears the grid styles when no rows remain; otherwise rebinds and
                ' puts the cursor on the last row.
                If dtCompras.Rows.Count = 0 Then
                    dgCompras.TableStyles.Clear()
                    dgCompras.DataSource = Nothing
                Else
                    dgCompras.DataSource = dtCompras
                    Dim nr As Integer = dtCompras.Rows.Count - 1
                    Dim mycell As DataGridCell = New DataGridCell(nr, 0)
                    dgCompras.CurrentCell = mycell
                End If

                TextBox7.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the voucher report in a maximized viewer; a data error is shown in a message box but
    ''' the viewer still opens.
    ''' </summary>
    Public Sub ImprimirEnPantalla()
        Dim sentSistema As New Funcion.Sistema
        Dim sentInforme As New SentInformes.Informes

        Dim ubicacion As String

        Dim infRepor As New VerInformes
        ubicacion = sentSistema.AppPath(False)

        Try
            Dim pos As String
            ' Strips the trailing "bin" folder plus its separator, so "C:\App\bin" becomes
            ' "C:\App" and the schema path becomes "C:\App\DsBalance.xsd"; the empty Finally
            ' catches nothing, so a path shorter than three characters throws.
            pos = ubicacion.Substring(ubicacion.Length - 3, 3)
            If pos = "bin" Then
                ubicacion = ubicacion.Substring(0, ubicacion.Length - 4)
            End If
        Finally

        End Try

        ubicacion += "\DsBalance.xsd"
        Dim frm As New VerInformes

        Dim impRetencionRenta As New Reportes.impRetencionCompra

        Try
            frm.MyCrystalReportViewer1.DisplayGroupTree = frm.MyCrystalReportViewer1.DisplayGroupTree
            ' The report data is built from the schema file, the company code and name, the
            ' voucher code in TextBox5.Tag and the decimal count in candecimales.
            impRetencionRenta.SetDataSource(sentInforme.ImpRetencionCompra(ubicacion, Principal.EmpCodigo, Principal.EmpDescripcion, Val(TextBox5.Tag), candecimales))
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        frm.MyCrystalReportViewer1.ReportSource = impRetencionRenta
        frm.WindowState = FormWindowState.Maximized
        frm.Show()
    End Sub

    ''' <summary>
    ''' Sends the print-format voucher straight to the configured printer; unlike the screen
    ''' version, no error here is caught.
    ''' </summary>
    Public Sub Imprimir()

        Dim sentSistema As New Funcion.Sistema
        Dim sentInforme As New SentInformes.Informes

        Dim ubicacion As String
        Dim NombreReporte As String

        Dim impRetencionRenta As New Reportes.impRetencionCompraNF

        ubicacion = sentSistema.AppPath(False)

        Try
            Dim pos As String
            pos = ubicacion.Substring(ubicacion.Length - 3, 3)
            If pos = "bin" Then
                ubicacion = ubicacion.Substring(0, ubicacion.Length - 4)
            End If
        Finally

        End Try

        ubicacion += "\DsBalance.xsd"

        impRetencionRenta.SetDataSource(sentInforme.ImpRetencionCompra(ubicacion, Principal.EmpCodigo, Principal.EmpDescripcion, Val(TextBox5.Tag), candecimales))
        impRetencionRenta.PrintOptions.PrinterName = Principal.nomImpresora

        Mensaje("Imprimiendo comprobante...")
        ' Prints one uncollated copy; start and end page 0 mean the whole report.
        impRetencionRenta.PrintToPrinter(1, False, 0, 0)

    End Sub
    ''' <summary>
    ''' Same path handling as ImprimirEnPantalla, but fills the listing report from the on-screen
    ''' data query.
    ''' </summary>
    Public Sub Informe()
        Dim sentSistema As New Funcion.Sistema
        Dim sentInforme As New SentInformes.Informes

        Dim ubicacion As String

        Dim infRepor As New VerInformes
        ubicacion = sentSistema.AppPath(False)

        Try
            Dim pos As String
            pos = ubicacion.Substring(ubicacion.Length - 3, 3)
            If pos = "bin" Then
                ubicacion = ubicacion.Substring(0, ubicacion.Length - 4)
            End If
        Finally

        End Try

        ubicacion += "\DsBalance.xsd"
        Dim frm As New VerInformes
        Dim inforeta As New Reportes.infRetencionCompra

        Try
            frm.MyCrystalReportViewer1.DisplayGroupTree = frm.MyCrystalReportViewer1.DisplayGroupTree
            inforeta.SetDataSource(sentInforme.InfRetencionImprimirEnPantalla(ubicacion, Principal.EmpCodigo, Principal.EmpDescripcion, Val(TextBox5.Tag), candecimales))
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        frm.MyCrystalReportViewer1.ReportSource = inforeta
        frm.WindowState = FormWindowState.Maximized
        frm.Show()
    End Sub

    ''' <summary>
    ''' While editing, an empty total becomes 0 and the line's amounts are recalculated for the
    ''' current purchase code and installment number.
    ''' </summary>
    Private Sub TxtMoneda1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.Validated
        If cmdGrabar.Enabled = True Then
            If TxtMoneda1.Text = "" Then
                TxtMoneda1.Text = 0
            End If
            RecalcularImportes(Val(TextBox7.Tag), Val(TxtMoneda9.Text))
        End If
    End Sub
    ''' <summary>
    ''' The empty-to-zero defaults here and on the next two fields let agregarDetalleAutomatico run
    ''' CDec on them for the sum check.
    ''' </summary>
    Private Sub TxtMoneda28_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda28.Validated
        If cmdGrabar.Enabled = True Then
            If TxtMoneda28.Text = "" Then
                TxtMoneda28.Text = 0
            End If
        End If
    End Sub
    Private Sub TxtMoneda27_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda27.Validated
        If cmdGrabar.Enabled = True Then
            If TxtMoneda27.Text = "" Then
                TxtMoneda27.Text = 0
            End If
        End If
    End Sub
    Private Sub TxtMoneda14_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda14.Validated
        If cmdGrabar.Enabled = True Then
            If TxtMoneda14.Text = "" Then
                TxtMoneda14.Text = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Requires TextBox7.Tag to already hold the purchase code, since the installment queries read
    ''' it instead of codCompra.
    ''' </summary>
    Private Sub CargarCuotas(ByVal codCompra As Long, ByVal NumCompra As String)
        Dim NumCuotaMin As Long
        Dim NumCuotaMax As Long
        Dim i As Integer
        Dim PendiendeMin As Long
        Dim PendiendeMax As Long

        ' Finds the full range of installment numbers and the range of those with a balance left,
        ' all from FACTURAPAGAR.
        NumCuotaMin = sentFuncion.MinimoFecha("NUMEROCUOTA", "FACTURAPAGAR WHERE CODCOMPRA = " & Val(TextBox7.Tag) & " ")
        NumCuotaMax = sentFuncion.Maximo("NUMEROCUOTA", "FACTURAPAGAR WHERE CODCOMPRA = " & Val(TextBox7.Tag) & " ")

        PendiendeMin = sentFuncion.MinimoFecha("NUMEROCUOTA", "FACTURAPAGAR WHERE SALDOCUOTA > 0 AND CODCOMPRA = " & Val(TextBox7.Tag) & " ")
        PendiendeMax = sentFuncion.Maximo("NUMEROCUOTA", "FACTURAPAGAR WHERE SALDOCUOTA > 0 AND CODCOMPRA = " & Val(TextBox7.Tag) & " ")

        ' Adds one line per installment from the first to the last pending one; with installments
        ' 1 to 4 and 1 paid, it adds 2, 3 and 4.
        For i = PendiendeMin To PendiendeMax

            DatosCompra(codCompra, i, 1)
            ' Purchase and installment are set back after DatosCompra, and the default percentage
            ' from TxtMoneda8 is put in TxtMoneda19 and run through its Validated handler before
            ' the line is added.
            TextBox7.Tag = codCompra
            TextBox7.Text = NumCompra
            TxtMoneda9.Text = i  'Carga en cuota el numero de la secuencia
            TxtMoneda19.Text = TxtMoneda8.Text
            TxtMoneda19.TextoSQL(TxtMoneda19.Text)
            TxtMoneda19_Validated(Nothing, Nothing)

            agregarDetalleAutomatico(codCompra, NumCompra, i)


        Next
        ' RecalcularCompra runs only when nothing has been paid yet: the pending range equals the
        ' full range, as with 1 to 4 both times.
        If NumCuotaMin = PendiendeMin And NumCuotaMax = PendiendeMax Then
            RecalcularCompra(codCompra)
        End If
        agregarNuevoDetalle()
    End Sub

    ''' <summary>
    ''' Adds one line after validation; each failed check shows a message, moves focus and leaves
    ''' without adding.
    ''' </summary>
    Public Sub agregarDetalleAutomatico(ByVal CodCompra As Long, ByVal Numcompra As String, ByVal NumCuota As Long)
        TextBox7.Tag = CodCompra
        TextBox7.Text = Numcompra
        TxtMoneda9.Text = NumCuota

        If TextBox7.Text.Length = 0 Then
            Mensaje("Ingrese una Compra")
            TextBox7.Focus()
            Exit Sub
        End If

        If TxtMoneda9.Text.Length = 0 Then
            Mensaje("Ingrese una Cuota")
            TxtMoneda9.Focus()
            Exit Sub
        End If

        ' Empty income-tax and retention fields become 0 so the checks below can run CDec on them.
        If TxtMoneda29.Text = "" Then
            TxtMoneda29.Text = 0
        End If
        If TxtMoneda30.Text = "" Then
            TxtMoneda30.Text = 0
        End If
        If TxtMoneda19.Text = "" Then
            TxtMoneda19.Text = 0
        End If
        If TxtMoneda11.Text = "" Then
            TxtMoneda11.Text = 0
        End If

        ' Exempt plus taxed plus VAT must equal the invoice total exactly, as with 100000 + 90909
        ' + 9091 = 200000.
        If (CDec(TxtMoneda28.Text) + CDec(TxtMoneda27.Text) + CDec(TxtMoneda14.Text)) <> CDec(TxtMoneda1.Text) Then
            Mensaje("La suma de Exenta + Gravada + Iva debe ser igual al Total de la Factura")
            TextBox7.Focus()
            Exit Sub
        End If
        ' At least one of the VAT retention or income-tax percentages must be nonzero, and
        ' likewise one of the two retained amounts below.
        If IsNumeric(TxtMoneda19.Text) = False And IsNumeric(TxtMoneda29.Text) = False Then
            Mensaje("Ingrese el Porcentaje de Renta o IVA")
            TxtMoneda29.Focus()
            Exit Sub
        ElseIf CDec(TxtMoneda19.Text) = 0 And CDec(TxtMoneda29.Text) = 0 Then
            Mensaje("Ingrese el Porcentaje de Renta o IVA")
            TxtMoneda29.Focus()
            Exit Sub
        End If

        If IsNumeric(TxtMoneda11.Text) = False And IsNumeric(TxtMoneda30.Text) = False Then
            Mensaje("Ingrese el Importe o IVA Retenido")
            TxtMoneda30.Focus()
            Exit Sub
        ElseIf CDec(TxtMoneda11.Text) = 0 And CDec(TxtMoneda30.Text) = 0 Then
            Mensaje("Ingrese el Importe o IVA Retenido")
            TxtMoneda30.Focus()
            Exit Sub
        End If

        Dim i As Long

        ' Rejects a second line with the same purchase and installment; in edit mode
        ' (EstadoDetalle 2) the line being edited is skipped, and in new mode every line is
        ' checked.
        For i = 1 To dtCompras.Rows.Count
            If EstadoDetalle = 2 And i <> Linea Then
                If dtCompras.Rows(i - 1).Item("CodCompra") = TextBox7.Tag And dtCompras.Rows(i - 1).Item("Cuota") = TxtMoneda9.Text Then
                    Mensaje("Ya existe este codigo en el detalle")
                    TextBox7.Focus()
                    Exit Sub
                End If
            Else
                If EstadoDetalle = 0 Then
                    If dtCompras.Rows(i - 1).Item("CodCompra") = TextBox7.Tag And dtCompras.Rows(i - 1).Item("Cuota") = TxtMoneda9.Text Then
                        Mensaje("Ya existe este codigo en el detalle")
                        TextBox7.Focus()
                        Exit Sub
                    End If
                End If
            End If

        Next

        ' The entry area is cleared only after MakeDataSet, because limpiarDetalle resets
        ' EstadoDetalle, Linea and the fields.
        MakeDataSet()

        MakeStyleCompra()
        limpiarDetalle()

        ' Rebinds the grid and moves to its last row, or unbinds it when it is empty.
        If dtCompras.Rows.Count <= 0 Then
            dgCompras.TableStyles.Clear()
            dgCompras.DataSource = Nothing
        Else
            dgCompras.DataSource = dtCompras
            Dim nr As Integer = dtCompras.Rows.Count - 1
            Dim mycell As DataGridCell = New DataGridCell(nr, 0)
            dgCompras.CurrentCell = mycell
        End If
        TextBox7.Focus()

    End Sub
End Class
