' Builds supplier payment lines for a planilla from the Agenda selection, totals them, moves
' between planilla records and splits installments over payment lines. cargarEfectivo keeps only
' the non-MASIVO rows of detFormaPago and their cheques. For each supplier in the planilla with
' cash installments, it fills the form fields and calls AgregarDetalleFormaPago, then calls
' RecalculoTotal, which in turn calls CalcularVuelto. The methods share state through form-level
' fields (CodTipoPago, NumCaja, CodProveedor, masivo, banSesion, detFormaPago, dtCheque), which
' must be set before the helper that reads them is called. MakeFormaPagoFallido spreads each
' installment's SALDO over copies of that supplier's lines and writes the pieces to
' dtResultadoCompras.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.Convert
Imports CrystalDecisions.Windows.Forms

Partial Public Class PlanillaFormaPagoFinal
    Inherits System.Windows.Forms.Form
    '------------Propiedades----------------
    'Form Cabecera
    'Session
    'Detalle


    Public Sub cargarEfectivo()
        ' Stays 0 until AbrirCajero has been called once and left an open session; it then becomes
        ' 1, so the cashier step runs at most once per call of this method.
        Dim banAbrirCajero As Integer = 0
        Dim campo As String
        Dim efectivo, totalEfectivo As Decimal
        Dim detFormaPagoEfectivo1, detChequeEfectivo1 As DataTable
        Dim dsManejo, dsAgenda As DataSet
        Dim dtAgenda As DataTable
        Dim columnaAgrupado, concepto, columnaDato, columnasDatos(), columnasLike(), valor, tabla, columnaAgrupadoDato As String
        Dim codContador As Integer
        Dim NumCajaActual As Integer
        Dim CodProveedorActual As Long
        Dim CodPlanillaTemp2 As Integer
        ' Runs only when the Agenda search returned rows and was accepted; otherwise detFormaPago,
        ' dtCheque and the totals are left as they were.
        If Agenda.dtResultado.Rows.Count > 0 And Agenda.aceptado = True Then

            Agenda.dtResultado.DefaultView.Sort() = "EFECTIVO DESC, CODPROVEEDOR"
            ' ToTable replaces dtResultado with a new table in the sorted order, so later reads
            ' see rows with EFECTIVO true first, grouped by supplier.
            Agenda.dtResultado = Agenda.dtResultado.DefaultView.ToTable

            totalEfectivo = 0
            ' Clone copies only the schema, so these tables start empty and collect just the rows
            ' that are kept.
            detFormaPagoEfectivo1 = detFormaPago.Clone
            detChequeEfectivo1 = dtCheque.Clone
            Dim cont1, cont2 As Integer
            'se desplazan los datos que no sean de masivo y se eliminan
            If detFormaPago.Rows.Count > 0 Then
                ' cont1 is the new 1-based line number for each kept row. Example: rows with Lin 1
                ' (MASIVO), 2 and 3 keep as Lin 1 and 2, and cheques with Linea 2 and 3 become 1
                ' and 2.
                cont1 = 1
                For cont2 = 0 To detFormaPago.Rows.Count - 1
                    ' Rows with MASIVO True are dropped here; the loop below adds the cash lines
                    ' again with masivo set, while the other rows survive.
                    If Not (detFormaPago.Rows(cont2)("MASIVO") = True) Then
                        If dtCheque.Rows.Count > 0 Then
                            For contCheque As Integer = 0 To dtCheque.Rows.Count - 1
                                ' Cheques are linked to their payment row by Linea = Lin, so each
                                ' copied cheque gets cont1 before it is incremented, matching the
                                ' new Lin of its row.
                                If dtCheque.Rows(contCheque)("Linea") = detFormaPago.Rows(cont2)("Lin") Then
                                    detChequeEfectivo1.ImportRow(dtCheque.Rows(contCheque))
                                    detChequeEfectivo1.Rows(detChequeEfectivo1.Rows.Count - 1)("Linea") = cont1
                                End If
                            Next
                        End If
                        detFormaPagoEfectivo1.ImportRow(detFormaPago.Rows(cont2))
                        ' Each kept row is appended at index cont1 - 1, so this renumbers the row
                        ' just imported.
                        detFormaPagoEfectivo1.Rows(cont1 - 1)("Lin") = cont1
                        cont1 = cont1 + 1
                    End If
                Next
            End If


            'eliminar de la tabla la modalidad de pago con cheque
            detFormaPago = detFormaPagoEfectivo1
            ' The filtered copies replace the originals; any error from rebinding the grid is
            ' ignored.
            dtCheque = detChequeEfectivo1
            Try
                dgFormaPago.DataSource = Nothing
                dgFormaPago.DataSource = detFormaPago
            Catch ex As Exception
                'no hace nada
            End Try
            '-----------------------------------------------------------
            dsAgenda = New DataSet
            ' Returns, in table "Table" column NUMCODIGO, the suppliers that have at least one
            ' PLANILLADETALLE row for the current codplanilla.
            dsAgenda = funcion.DsRecorrerTabla("CODPROVEEDOR", "PROVEEDOR P", "(SELECT COUNT(CODPROVEEDOR)FROM PLANILLADETALLE  WHERE CODPROVEEDOR = P.CODPROVEEDOR AND CODPLANILLA = " & codplanilla & " )>0---", "--Sin miedo al exito-", EmpCodigo)

            ' Keeps the cash box chosen for the first supplier with cash, so every later supplier
            ' in this run uses the same box.
            NumCajaActual = 0
            For Each FilaAgenda As DataRow In dsAgenda.Tables("Table").Rows
                ' Only this supplier's Agenda rows with a nonzero Efectivo are used, largest
                ' Efectivo first.
                dtAgenda = SelectDataTable(Agenda.dtResultado, "Efectivo <> 0 AND CodProveedor = '" & FilaAgenda("NUMCODIGO") & "'", "Efectivo DESC")
                totalEfectivo = 0
                For Each FilaAgendaEfe As DataRow In dtAgenda.Rows
                    ' Example: two cash installments with Saldo 150 and 50 give totalEfectivo 200,
                    ' which becomes the amount in TxtMoneda32.
                    totalEfectivo += FilaAgendaEfe("Saldo")
                Next
                ' A supplier whose cash total is 0 or less gets no payment line.
                If totalEfectivo > 0 Then
                    ' The steps below fill the same fields used for a manual entry: type EFE,
                    ' currency and rates from the form, and the amount formatted to
                    ' CANDECIMALESIMPORTE decimals.
                    CodTipoPago = funcion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", "EFE", EmpCodigo)
                    TipoPago = "EFE"
                    TextBox5.Text = TipoPago
                    codmoneda = txtclasemoneda.Tag
                    Moneda = txtclasemoneda.Text
                    NumMoneda = txtclasemoneda.Text
                    TextBox24.Text = Moneda
                    TxtMoneda36.Text = TxtMoneda1.Text
                    TxtMoneda34.Text = TxtMoneda2.Text
                    TxtMoneda32.TxtMonedaDecimales = CANDECIMALESIMPORTE
                    TxtMoneda32.TextoSQL(totalEfectivo)
                    'caja
                    If NumCajaActual = 0 Then
                        ' On the first supplier, the box comes from the cuentacajapago row for the
                        ' EFE payment type. After that, NumCajaActual is reused.
                        NumCaja = funcion.Validar_Tabla("NUMCAJA", "cuentacajapago", "CODTIPOPAGO", CodTipoPago, EmpCodigo)
                    Else
                        NumCaja = NumCajaActual
                    End If

                    NumeroCaja = funcion.Descripcion_Tabla("NUMEROCAJA", "CAJA", "NUMCAJA", NumCaja, EmpCodigo)
                    TextBox1.Text = NumeroCaja
                    '----------------
                    If banAbrirCajero = 0 Then
                        ' If AbrirCajero leaves banSesion False, Agenda is replaced by a fresh
                        ' loaded instance and the method returns before RecalculoTotal. The MASIVO
                        ' rows removed above stay removed.
                        AbrirCajero(True)
                        If banSesion = False Then
                            Agenda = New Agenda
                            Agenda._Load(Nothing, Nothing)
                            Exit Sub
                        Else
                            banAbrirCajero = 1
                        End If
                    End If
                    If NumCajaActual = 0 Then
                        NumCajaActual = NumCaja
                    End If
                    'concepto
                    NumConcepto = Agenda.txtConcepto.Text
                    TextBox2.Text = NumConcepto
                    CodConcepto = Agenda.txtConcepto.Tag
                    DesConcepto = Agenda.Label2.Text
                    Label2.Text = DesConcepto
                    '------------
                    'proveedor
                    CodProveedor = FilaAgenda("NUMCODIGO")
                    DesProveedor = funcion.Descripcion_Tabla("RTRIM(APELLIDO)+ ' ' + RTRIM(NOMBRE)", "PROVEEDOR", "CODPROVEEDOR", CodProveedor, EmpCodigo)
                    NumProveedor = funcion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", CodProveedor, EmpCodigo)
                    '------------
                    TextBox38.Text = NumProveedor
                    banSesion = True
                    ' masivo is set before AgregarDetalleFormaPago so the line it adds counts as
                    ' mass-generated; the filter at the top of the method removes such lines on
                    ' the next run.
                    masivo = True
                    'determinar si esta en detFormaPago y cargarlo en los controles
                    For cont3 As Integer = 0 To detFormaPago.Rows.Count - 1
                        If detFormaPago.Rows(cont3)("CodProveedor") = CodProveedor And CodTipoPago = detFormaPago.Rows(cont3)("CODTIPOPAGO") Then
                            modificarFormaPago = True
                            lineaPago = cont3
                            dgFormaPago.Select(lineaPago)
                        End If
                    Next
                    AgregarDetalleFormaPago()
                End If
            Next
            ' Called once, after every supplier has been processed, so the total covers both kept
            ' and new lines.
            RecalculoTotal()
        End If
    End Sub
    ''' <summary>
    ''' Sums each line as IMPORTE × Cotizacion1 / TxtMonedaC1, rounded. Example: 100 × 3.333 / 1
    ''' with 0 decimals adds 333. The cotizacion1 and TxtImporteFormaPago controls end up holding
    ''' the last row's values.
    ''' </summary>
    Public Sub RecalculoTotal()
        Dim contRow As Integer
        importeIngresado = 0
        For contRow = 0 To detFormaPago.Rows.Count - 1
            cotizacion1.Text = detFormaPago.Rows(contRow)("Cotizacion1")
            TxtImporteFormaPago.Text = detFormaPago.Rows(contRow)("IMPORTE")
            ' Rounding uses 0 decimals when the currency in NumMoneda has DECIMALES 0, and
            ' CANDECIMALESIMPORTE otherwise. The lookup uses the form's NumMoneda, not the row's
            ' currency.
            If CDbl(sentfuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", NumMoneda, EmpCodigo)) = 0 Then
                canDecimalesRedondeoFormaPago = 0
            Else
                canDecimalesRedondeoFormaPago = CANDECIMALESIMPORTE
            End If

            importeIngresado = importeIngresado + Math.Round((CDbl(TxtImporteFormaPago.Text) * CDbl(cotizacion1.Text) / CDbl(TxtMonedaC1.Text)), canDecimalesRedondeoFormaPago)
        Next
        TxtTotalFormaPago.Text = importeIngresado
        ' TextoSQL reformats the plain sum into the control's display format before CalcularVuelto
        ' reads it.
        TxtTotalFormaPago.TextoSQL(TxtTotalFormaPago.Text)

        CalcularVuelto()
    End Sub
    Public Sub Primero()
        ' VerificarDatos runs before each move, then AsignarDataBinds refreshes the controls for
        ' the new position.
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub
    Public Sub Anterior()
        VerificarDatos()
        ' The CurrencyManager clamps Position to the valid range, so moving back from the first
        ' record or forward from the last leaves the record unchanged.
        Me.BindingContext(dtCodigo).Position -= 1
        AsignarDataBinds()
    End Sub
    Public Sub Siguiente()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position += 1
        AsignarDataBinds()
    End Sub

    Private Sub LimpiarDetalle()
        detFormaPago.Rows.Clear()
    End Sub
    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        ' detFormaPago is emptied first so the payment lines of the record being left are not
        ' shown with the next one.
        LimpiarDetalle()
        Ultimo()
    End Sub
    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        LimpiarDetalle()
        Siguiente()
    End Sub
    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        LimpiarDetalle()
        Anterior()
    End Sub
    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        LimpiarDetalle()
        Primero()
    End Sub
    Public Sub Ultimo()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        CargarDetalle()
    End Sub
    ''' <summary>
    ''' Reloads the saved payment lines of the planilla whose code is in Me.Tag (Val gives 0 for
    ''' non-numeric text). Each line is set into the form fields and replayed through
    ''' limpiarFormaDePago and the grid-building helpers. On any exception, a message is shown and
    ''' the remaining lines are not loaded.
    ''' </summary>
    Private Sub CargarDetalle()
        Dim dtDetalleFormaPago As New DataTable("Planilla")
        Dim detCont As Integer
        Dim TxtMonedaTotal As TxtMoneda.TxtMoneda
        dtDetalleFormaPago.Rows.Clear()
        dtDetalleFormaPago = SentPlanilla.CargarDetalleTableFormaPago(VB.Val(Me.Tag))
        ' This control is created only to format the total, using the same decimals as
        ' TxtMoneda12.
        TxtMonedaTotal = New TxtMoneda.TxtMoneda
        TxtMonedaTotal.TxtMonedaDecimales = TxtMoneda12.TxtMonedaDecimales
        TxtMonedaTotal.Tag = 0
        Try
            detFormaPago.Rows.Clear()
            For detCont = 0 To dtDetalleFormaPago.Rows.Count - 1
                CodTipoPago = dtDetalleFormaPago.Rows(detCont)("CODTIPOPAGO")
                TipoPago = dtDetalleFormaPago.Rows(detCont)("NUMTIPOPAGO")
                codmoneda = dtDetalleFormaPago.Rows(detCont)("CODMONEDA")
                Moneda = dtDetalleFormaPago.Rows(detCont)("NUMMONEDA")
                cotizacion1.Text = dtDetalleFormaPago.Rows(detCont)("COTIZACION1")
                cotizacion2.Text = dtDetalleFormaPago.Rows(detCont)("COTIZACION2")
                TxtImporteFormaPago.Text = dtDetalleFormaPago.Rows(detCont)("IMPORTE")
                NumCaja = dtDetalleFormaPago.Rows(detCont)("NUMCAJA")
                NumeroCaja = dtDetalleFormaPago.Rows(detCont)("NUMEROCAJA")
                CodConcepto = dtDetalleFormaPago.Rows(detCont)("CODCONCEPTO")
                NumConcepto = dtDetalleFormaPago.Rows(detCont)("NUMCONCEPTO")
                DesConcepto = dtDetalleFormaPago.Rows(detCont)("DESCONCEPTO")
                CodProveedor = dtDetalleFormaPago.Rows(detCont)("CODPROVEEDOR")
                DesProveedor = dtDetalleFormaPago.Rows(detCont)("PROVEEDOR")
                NumProveedor = dtDetalleFormaPago.Rows(detCont)("NUMPROVEEDOR")
                limpiarFormaDePago()
                MakeDataSetFormaPago()
                MakeDataStyleFormaPago()
                MostrarDataGridFormaPago()
                ' Tag starts as 0 and, with Option Strict Off, adds numerically. Example: IMPORTE
                ' 100 and 250.5 give 350.5, which is then formatted into Label74.
                TxtMonedaTotal.Tag += dtDetalleFormaPago.Rows(detCont)("IMPORTE")
            Next
            TxtMonedaTotal.TextoSQL(TxtMonedaTotal.Tag)
            Label74.Text = TxtMonedaTotal.Text
        Catch ex As Exception
            MsgBox("Error" & vbCrLf & ex.Message)
        End Try
        cmdNuevo.Focus()
    End Sub
    Private Sub LinkLabel5_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel5.LinkClicked
        RangoOrdenPagoOtros()
    End Sub
    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub
    Private Sub Buscar()
        ' The search lists only planillas that have at least one PLANILLAFORMAPAGO row, showing
        ' the date as dd/mm/yyyy.
        MdBuscador.Buscar_Tabla("PLANILLA P", "CONVERT(VARCHAR(10),FECHAPLANILLA,103)", "CODPLANILLA", "NUMPLANILLA", "PLANILLA", " (SELECT COUNT(CODPLANILLA) FROM PLANILLAFORMAPAGO WHERE CODPLANILLA = P.CODPLANILLA)>0 AND P.CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "", False)
        ' "0" means nothing was chosen. Otherwise the key goes to Me.Tag, which CargarDetalle
        ' reads, and the record is bound.
        If MdBuscador.Campo_clave_tablas <> "0" Then
            Me.Tag = MdBuscador.Campo_clave_tablas
            AsignarDataBindsBuscar(CLng(MdBuscador.Campo_clave_tablas))
            CargarDatos = True
        End If
    End Sub
    Private Sub rbOtros_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub dgFormaPago_Navigate(ByVal sender As System.Object, ByVal ne As System.Windows.Forms.NavigateEventArgs)

    End Sub
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub TextBox32_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub LinkLabel4_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

    End Sub
    Private Sub TextBox30_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Builds dtResultadoCompras with one row per piece of each installment's payment. Rows are
    ''' grouped by supplier, non-cash before cash within each MODALIDADPAGO2. Agenda.dtResultado is
    ''' copied, so the SALDO changes below do not reach it.
    ''' </summary>
    Private Sub MakeFormaPagoFallido()
        dtResultadoCompras = New DataTable("Planilla")
        Dim dtAgenda As DataTable = Agenda.dtResultado.Copy
        Dim chequeTerminado As Integer = 0
        Dim conta As Integer = 0
        Dim resto As Decimal = 0
        Dim saldoUsado As Decimal = 0
        Dim txtFormato As New TxtMoneda.TxtMoneda
        txtFormato.TxtMonedaDecimales = CANDECIMALESIMPORTE
        MakeTableCompras(dtResultadoCompras)
        dtAgenda.DefaultView.Sort = "CodProveedor, MODALIDADPAGO2 Asc, EFECTIVO Desc"

        Dim dtAgenda2 As DataTable = dtAgenda.DefaultView.ToTable
        Dim detFormaPagoEnc As DataTable = detFormaPago.Copy
        ' The first MASIVO row supplies the concept and cash box for every cash row, so there must
        ' be at least one MASIVO row whenever an installment is cash; otherwise DefaultView(0)
        ' throws.
        detFormaPagoEnc.DefaultView.RowFilter = "MASIVO = 1"

        detFormaPagoEnc = detFormaPagoEnc.DefaultView.ToTable
        Dim detFormaPagoPro As DataTable = Nothing
        Dim proveedorPro As String = ""
        For Each row As DataRow In dtAgenda2.Rows

            ' Fresh copy of detFormaPago filtered to this supplier, made at the supplier's first
            ' installment (the rows are sorted by supplier), so what one installment takes off a
            ' line is gone for the next. Changing IMPORTE below leaves detFormaPago itself untouched.
            If proveedorPro <> row("codproveedor").ToString Then
                proveedorPro = row("codproveedor").ToString
                detFormaPagoPro = detFormaPago.Copy
                detFormaPagoPro.DefaultView.RowFilter = "codProveedor =" & row("codproveedor")
                detFormaPagoPro = detFormaPagoPro.DefaultView.ToTable
            End If
            ' A cash installment becomes one row for its whole SALDO, and SALDO is taken off each
            ' EFE line of this supplier. Example: a line of 500 with cash installments of 200 and
            ' 100 drops to 300, then 200.
            If row("Efectivo") = True Then

                Dim fila2 As DataRow = dtResultadoCompras.NewRow
                fila2("CODCOMPRA") = row("CODCOMPRA")
                fila2("NUMCOMPRA") = row("Nro. Compra")
                fila2("CUOTA") = row("CUOTA")
                fila2("CODTIPOPAGO") = sentfuncion.Validar_Tabla("CODTIPOPAGO", "TIPOPAGO", "NUMTIPOPAGO", "EFE", EmpCodigo)
                fila2("NUMTIPOPAGO") = "EFE"
                fila2("CODMONEDA") = txtclasemoneda.Tag
                fila2("NUMMONEDA") = txtclasemoneda.Text
                fila2("COTIZACION1") = TxtMoneda1.Text.Trim
                fila2("COTIZACION2") = TxtMoneda2.Text.Trim
                fila2("CODPROVEEDOR") = row("CODPROVEEDOR")
                fila2("PROVEEDOR") = row("PROVEEDOR")
                fila2("MODALIDADPAGO") = row("Modalidad de Pago")
                fila2("CODCONCEPTO") = detFormaPagoEnc.DefaultView(0).Item("CODCONCEPTO").ToString
                fila2("DESCONCEPTO") = detFormaPagoEnc.DefaultView(0).Item("DESCONCEPTO").ToString
                fila2("NUMCAJA") = detFormaPagoEnc.DefaultView(0).Item("NUMCAJA").ToString
                fila2("NUMEROCAJA") = detFormaPagoEnc.DefaultView(0).Item("NUMEROCAJA").ToString
                detFormaPagoPro.DefaultView.RowFilter = String.Empty
                fila2("IMPORTE") = row("SALDO")

                For contSet As Integer = 0 To detFormaPagoPro.Rows.Count - 1
                    If detFormaPagoPro.Rows(contSet)("NUMTIPOPAGO") = "EFE" Then
                        detFormaPagoPro.Rows(contSet)("IMPORTE") = detFormaPagoPro.Rows(contSet)("IMPORTE") - row("SALDO")
                    End If
                Next

                txtFormato.TextoSQL(row("IMPORTERETENCION"))
                fila2("IMPORTERETENCION") = txtFormato.Text
                dtResultadoCompras.Rows.Add(fila2)

            Else
                chequeTerminado = 0
                Dim cont As Integer = 0
                ' The loop ends when some payment line of this supplier covers SALDO, or after its
                ' last line, leaving the rest of SALDO unpaid.
                While chequeTerminado <> 1 And cont < detFormaPagoPro.Rows.Count
                    ' With Option Strict Off, this compares numerically with 0, so exhausted lines
                    ' produce no row.
                    If detFormaPagoPro.Rows(cont)("IMPORTE") = "0" Then
                    Else
                        ' A nonzero line smaller than SALDO is used up whole, taken off SALDO and
                        ' set to 0. The first line at least as large pays what SALDO still owes,
                        ' keeps the difference and ends the loop. Each piece becomes its own result row.
                        resto = detFormaPagoPro.Rows(cont)("IMPORTE") - row("SALDO")
                        If resto < 0 Then
                            saldoUsado = detFormaPagoPro.Rows(cont)("IMPORTE")
                            row("SALDO") = row("SALDO") - saldoUsado
                            detFormaPagoPro.Rows(cont)("IMPORTE") = 0
                        Else
                            chequeTerminado = 1
                            saldoUsado = row("SALDO")
                            detFormaPagoPro.Rows(cont)("IMPORTE") = detFormaPagoPro.Rows(cont)("IMPORTE") - row("SALDO")
                        End If


                        ' Payment type, box, concept and supplier come from the payment line;
                        ' currency and rates come from the form. IMPORTE is the piece used,
                        ' formatted with CANDECIMALESIMPORTE decimals.
                        Dim fila As DataRow = dtResultadoCompras.NewRow
                        fila("CODCOMPRA") = row("CODCOMPRA")
                        fila("NUMCOMPRA") = row("Nro. Compra")
                        fila("CUOTA") = row("CUOTA")
                        fila("CODTIPOPAGO") = detFormaPagoPro.Rows(cont)("CODTIPOPAGO")
                        fila("NUMTIPOPAGO") = detFormaPagoPro.Rows(cont)("NUMTIPOPAGO")
                        fila("NUMCAJA") = detFormaPagoPro.Rows(cont)("NUMCAJA")
                        fila("NUMEROCAJA") = detFormaPagoPro.Rows(cont)("NUMEROCAJA")
                        fila("CODCONCEPTO") = detFormaPagoPro.Rows(cont)("CODCONCEPTO")
                        fila("DESCONCEPTO") = detFormaPagoPro.Rows(cont)("DESCONCEPTO")
                        fila("CODPROVEEDOR") = detFormaPagoPro.Rows(cont)("CODPROVEEDOR")
                        fila("PROVEEDOR") = detFormaPagoPro.Rows(cont)("PROVEEDOR")
                        fila("CODMONEDA") = txtclasemoneda.Tag
                        fila("NUMMONEDA") = txtclasemoneda.Text
                        fila("COTIZACION1") = TxtMoneda1.Text.Trim
                        fila("COTIZACION2") = TxtMoneda2.Text.Trim

                        txtFormato.TextoSQL(row("IMPORTERETENCION"))
                        fila("IMPORTERETENCION") = txtFormato.Text

                        fila("MODALIDADPAGO") = row("Modalidad de Pago")
                        txtFormato.TextoSQL(saldoUsado)
                        fila("IMPORTE") = txtFormato.Text
                        dtResultadoCompras.Rows.Add(fila)

                    End If
                    cont += 1

                End While
                chequeTerminado = 0
            End If
        Next

    End Sub
End Class
