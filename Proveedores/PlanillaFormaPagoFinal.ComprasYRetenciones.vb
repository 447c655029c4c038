' Turns the purchases chosen in Agenda.dtResultado into payment-plan rows by spreading each
' supplier's payment methods in detFormaPago over its purchase balances, collecting the rows in
' dtResultadoCompras. The purchase link button builds those rows, appends the retention rows for
' this plan (whose amounts are summed into totalReten) and hands both to an AgendaAnterior window.
' Label74_TextChanged shows that button only when Label74 and Label75 hold the same number or
' modificar is not 1. Another link opens the cheque-range window with dtCheque and this form's Tag
' as the plan code.
Partial Public Class PlanillaFormaPagoFinal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Makes one row per purchase for cash purchases and one row per method used for the others,
    ''' taking methods in order and carrying what is left of each method over to the same supplier's
    ''' next purchase.
    ''' </summary>
    Private Sub MakeFormaPago_Hasta_12092021()

        dtResultadoCompras = New DataTable("Planilla")


        Dim dtResultado As DataTable
        ' Working on a copy keeps the SALDO reductions made below out of Agenda.dtResultado.
        dtResultado = Agenda.dtResultado.Copy
        Dim hayEfectivo As Integer = 0
        Dim indiceEfectivo As Integer = 0
        Dim diferencia As Decimal = 0
        Dim saldoEfectivo As Decimal = 0
        Dim TxtMonedaAux1 As New TxtMoneda.TxtMoneda
        TxtMonedaAux1.TxtMonedaDecimales = CANDECIMALESIMPORTE

        MakeTableCompras(dtResultadoCompras)
        ' Sorting by supplier keeps each supplier's purchases together, which the per-supplier
        ' reset below needs; within a modality, cash purchases come first.
        dtResultado.DefaultView.Sort = "CodProveedor, MODALIDADPAGO2 Asc, EFECTIVO Desc"
        dtResultado = dtResultado.DefaultView.ToTable

        'sole para los efectivos
        Dim detFormaPagoAux As DataTable

        detFormaPagoAux = detFormaPago.Copy
        ' The first MASIVO = 1 row gives the concept and cash box of every cash row, so at least
        ' one such row must exist once a cash purchase is met.
        detFormaPagoAux.DefaultView.RowFilter = "MASIVO = 1"
        detFormaPagoAux = detFormaPagoAux.DefaultView.ToTable
        Dim dtRows As DataTable = Nothing
        Dim proveedorRows As String = ""
        For Each drResult As DataRow In dtResultado.Rows

            ' A new copy is made at each supplier's first purchase (the rows are sorted by
            ' supplier), so amounts deducted below stay deducted for the supplier's next purchase,
            ' and the methods are walked again from the first.
            If proveedorRows <> drResult("codproveedor").ToString Then
                proveedorRows = drResult("codproveedor").ToString
                indiceEfectivo = 0
                dtRows = detFormaPago.Copy
                dtRows.DefaultView.RowFilter = "codProveedor =" & drResult("codproveedor")

                dtRows = dtRows.DefaultView.ToTable
            End If
            ' A cash purchase gets a single EFE row for its whole balance.
            If drResult("Efectivo") = True Then
                Dim drNew As DataRow

                drNew = dtResultadoCompras.NewRow
                drNew("CODCOMPRA") = drResult("CODCOMPRA")
                drNew("NUMCOMPRA") = drResult("Nro. Compra")
                drNew("CUOTA") = drResult("CUOTA")
                drNew("CODTIPOPAGO") = sentfuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", "EFE", EmpCodigo)
                drNew("NUMTIPOPAGO") = "EFE"
                drNew("CODMONEDA") = txtclasemoneda.Tag
                drNew("NUMMONEDA") = txtclasemoneda.Text
                drNew("COTIZACION1") = TxtMoneda1.Text.Trim
                drNew("COTIZACION2") = TxtMoneda2.Text.Trim
                drNew("CODPROVEEDOR") = drResult("CODPROVEEDOR")
                drNew("PROVEEDOR") = drResult("PROVEEDOR")
                drNew("MODALIDADPAGO") = drResult("Modalidad de Pago")
                drNew("CODCONCEPTO") = detFormaPagoAux.DefaultView(0)("CODCONCEPTO").ToString
                drNew("DESCONCEPTO") = detFormaPagoAux.DefaultView(0)("DESCONCEPTO").ToString
                drNew("NUMCAJA") = detFormaPagoAux.DefaultView(0)("NUMCAJA").ToString
                drNew("NUMEROCAJA") = detFormaPagoAux.DefaultView(0)("NUMEROCAJA").ToString
                dtRows.DefaultView.RowFilter = String.Empty
                drNew("IMPORTE") = drResult("SALDO")
                ' The balance is taken from every EFE method of the supplier, so a later non-cash
                ' purchase that reaches those methods sees only what remains.
                For Ind = 0 To dtRows.Rows.Count - 1
                    If dtRows.Rows(Ind)("NUMTIPOPAGO") = "EFE" Then
                        dtRows.Rows(Ind)("IMPORTE") = dtRows.Rows(Ind)("IMPORTE") - drResult("SALDO")
                    End If
                Next

                TxtMonedaAux1.TextoSQL(drResult("IMPORTERETENCION"))
                drNew("IMPORTERETENCION") = TxtMonedaAux1.Text


                dtResultadoCompras.Rows.Add(drNew)
            Else


                ' Set to 1 once the current method covers the whole remaining balance, which ends
                ' the walk for this purchase.
                hayEfectivo = 0

                ' indiceEfectivo is the supplier's first method not used up by its earlier
                ' purchases, so this loop begins there.
                For ind = indiceEfectivo To dtRows.Rows.Count - 1
                    ' Worked example: methods of 300 and 500 against a balance of 400 add rows of
                    ' 300 and 100, and the second method drops to 400.
                    diferencia = dtRows.Rows(ind)("IMPORTE") - drResult("SALDO")
                    ' The method is smaller than the balance, so all of it goes to this purchase,
                    ' the balance shrinks and the next method is tried.
                    If diferencia < 0 Then
                        saldoEfectivo = dtRows.Rows(ind)("IMPORTE")
                        drResult("SALDO") -= saldoEfectivo
                        indiceEfectivo = ind + 1
                    Else
                        ' With a method of 500, a balance of 500 gives diferencia 0 and the next
                        ' purchase starts at the next method; a balance of 400 leaves 100 on this
                        ' method and the next purchase starts here.
                        indiceEfectivo = If(diferencia = 0, ind + 1, ind)

                        hayEfectivo = 1
                        saldoEfectivo = drResult("SALDO")
                        dtRows.Rows(ind)("IMPORTE") = dtRows.Rows(ind)("IMPORTE") - drResult("SALDO")
                    End If
                    Dim drNew As DataRow

                    drNew = dtResultadoCompras.NewRow
                    drNew("CODCOMPRA") = drResult("CODCOMPRA")
                    drNew("NUMCOMPRA") = drResult("Nro. Compra")
                    drNew("CUOTA") = drResult("CUOTA")
                    drNew("CODTIPOPAGO") = dtRows.Rows(ind)("CODTIPOPAGO")
                    drNew("NUMTIPOPAGO") = dtRows.Rows(ind)("NUMTIPOPAGO")
                    drNew("NUMCAJA") = dtRows.Rows(ind)("NUMCAJA")
                    drNew("NUMEROCAJA") = dtRows.Rows(ind)("NUMEROCAJA")
                    drNew("CODCONCEPTO") = dtRows.Rows(ind)("CODCONCEPTO")
                    drNew("DESCONCEPTO") = dtRows.Rows(ind)("DESCONCEPTO")
                    drNew("CODPROVEEDOR") = dtRows.Rows(ind)("CODPROVEEDOR")
                    drNew("PROVEEDOR") = dtRows.Rows(ind)("PROVEEDOR")
                    drNew("CODMONEDA") = txtclasemoneda.Tag
                    drNew("NUMMONEDA") = txtclasemoneda.Text
                    drNew("COTIZACION1") = TxtMoneda1.Text.Trim
                    drNew("COTIZACION2") = TxtMoneda2.Text.Trim
                    TxtMonedaAux1.TextoSQL(drResult("IMPORTERETENCION"))
                    drNew("IMPORTERETENCION") = TxtMonedaAux1.Text
                    drNew("MODALIDADPAGO") = drResult("Modalidad de Pago")
                    ' saldoEfectivo holds the part of the balance this method pays, either the
                    ' whole method or the rest of the balance.
                    TxtMonedaAux1.TextoSQL(saldoEfectivo)
                    drNew("IMPORTE") = TxtMonedaAux1.Text
                    dtResultadoCompras.Rows.Add(drNew)
                    ' If the methods run out before the balance is covered, the loop ends and the
                    ' remainder gets no row.
                    If hayEfectivo = 1 Then Exit For

                Next

            End If
        Next
    End Sub

    ''' <summary>
    ''' Appends one row per retention loaded for this plan (Me.Tag) to dtResultadoS, using the
    ''' form's currency and exchange rates, and sets totalReten to their sum; with no retentions
    ''' totalReten stays 0.
    ''' </summary>
    Private Sub añadirReten(ByRef dtResultadoS As DataTable)
        Dim dtReten As DataTable
        dtReten = SentPlanilla.CargarRetencion(Me.Tag)
        totalReten = 0
        If dtReten.Rows.Count > 0 Then
            Dim TxtMonedaAux1 As New TxtMoneda.TxtMoneda
            TxtMonedaAux1.TxtMonedaDecimales = CANDECIMALESIMPORTE
            For Each drReten As DataRow In dtReten.Rows

                Dim drResultadoS As DataRow
                drResultadoS = dtResultadoS.NewRow
                drResultadoS("CODCOMPRA") = drReten("CODCOMPRA")
                drResultadoS("NUMCOMPRA") = drReten("NUMCOMPRA")
                drResultadoS("CUOTA") = drReten("CUOTA")
                drResultadoS("CODTIPOPAGO") = drReten("CODTIPOPAGO")
                drResultadoS("NUMTIPOPAGO") = drReten("NUMTIPOPAGO")
                drResultadoS("NUMCAJA") = drReten("NUMCAJA")
                drResultadoS("NUMEROCAJA") = drReten("NUMEROCAJA")
                drResultadoS("CODCONCEPTO") = drReten("CODCONCEPTO")
                drResultadoS("DESCONCEPTO") = drReten("DESCONCEPTO")
                drResultadoS("CODPROVEEDOR") = drReten("CODPROVEEDOR")
                drResultadoS("PROVEEDOR") = drReten("PROVEEDOR")
                drResultadoS("CODMONEDA") = txtclasemoneda.Tag
                drResultadoS("NUMMONEDA") = txtclasemoneda.Text
                drResultadoS("COTIZACION1") = TxtMoneda1.Text.Trim
                drResultadoS("COTIZACION2") = TxtMoneda2.Text.Trim
                drResultadoS("MODALIDADPAGO") = drReten("MODALIDADPAGO")
                TxtMonedaAux1.TextoSQL(drReten("IMPORTE"))
                drResultadoS("IMPORTE") = TxtMonedaAux1.Text
                dtResultadoS.Rows.Add(drResultadoS)
                ' Summing the formatted text keeps totalReten equal to the amounts shown in the
                ' added rows.
                totalReten = totalReten + CDec(TxtMonedaAux1.Text)
            Next
        End If
    End Sub
    Private Sub btn_Compras_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btn_Compras.LinkClicked
        ' Agenda is loaded and its result generated for this plan only when it holds no rows yet,
        ' so an existing result is reused.
        If Agenda.dtResultado.Rows.Count = 0 Then
            Agenda.Tag = Me.Tag
            Agenda._Load(Nothing, Nothing)
            Agenda.GenerarResultado()
        End If
        MakeFormaPago()
        Dim f As New AgendaAnterior
        ' The copy receives the retention rows, so dtResultadoCompras itself stays without them.
        f.detPlanillaDatos = dtResultadoCompras.Copy
        añadirReten(f.detPlanillaDatos)
        ' Must follow añadirReten, which computes totalReten.
        f.TotalReten = totalReten
        f.Show()
    End Sub

    Private Sub Label75_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' With Label74 at 1500 and Label75 at 1200, the button is hidden when modificar is 1 and shown
    ''' otherwise; if either text is not numeric its visibility stays as it was.
    ''' </summary>
    Private Sub Label74_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label74.TextChanged

        If Not IsNumeric(Label75.Text) Then Exit Sub
        If Not IsNumeric(Label74.Text) Then Exit Sub
        If Label74.Text.Trim = "" Then Exit Sub
        If CDec(Label74.Text) <> CDec(Label75.Text) And modificar = 1 Then
            btn_Compras.Visible = False
        Else
            btn_Compras.Visible = True
        End If


    End Sub

    ''' <summary>
    ''' Opens the cheque-range window modally with the plan's cheques and this form's Tag as the
    ''' plan code.
    ''' </summary>
    Private Sub LinkLabel6_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel6.LinkClicked
        Dim NFO As New RangoImpreCheque
        NFO.dtdebitos = dtCheque
        NFO.codplanilla = Me.Tag
        NFO.ShowDialog()
    End Sub

    Private Sub txtFecha2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
End Class
