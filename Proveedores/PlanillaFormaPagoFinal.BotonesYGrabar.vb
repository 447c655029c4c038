' The pieces of PlanillaFormaPagoFinal (Formas de Pago of a payment sheet) that no piece held: the
' constructor, the load and the toolbar, the boxes of a payment line (supplier of the sheet, form of
' payment, till, expense concept, bank), the payment table and its grid, the till check, the
' sheet's purchases split by form of payment (MakeTableCompras) and the saving through
' SentPlanilla.InsertarPlanillaFormaPago (PLANILLAFORMAPAGO, the purchases' forms of payment, the
' till's expenses and the cheques, DEBITOS).
Imports System.Xml

Partial Public Class PlanillaFormaPagoFinal
    Inherits System.Windows.Forms.Form

    Private sentCierreCaja As New SentCierreCaja.CierreCaja

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        SentPlanilla = New SentPlanilla.SentPlanilla
        Agenda = New Agenda
        Fecha1 = txtFecha2
        cotizacion1 = New TxtMoneda.TxtMoneda
        cotizacion2 = New TxtMoneda.TxtMoneda
        TxtImporteFormaPago = New TxtMoneda.TxtMoneda
        TxtImporteIngresado = New TxtMoneda.TxtMoneda
        TxtMonedaC1 = New TxtMoneda.TxtMoneda
        TxtTotalFormaPago = New TxtMoneda.TxtMoneda
        TxtMonedaVuelto = New TxtMoneda.TxtMoneda
        TxtTotalImporteRetencion = New TxtMoneda.TxtMoneda
        MakeTableFormaPago()
        MakeTableCheque()
        MakeTableTarjeta()
        MakeTableNotaCredito()
        MakeTableRetencion()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        If disposing AndAlso Agenda IsNot Nothing Then Agenda.Dispose()
        MyBase.Dispose(disposing)
    End Sub

#Region "Carga y barra"

    Private Sub PlanillaFormaPagoFinal_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Texto()
        Limpiar()
        Configuraciones()
        HabilitarBotones()
        CargarDatos = True
        VerificarDatos()
    End Sub

    Private Sub Configuraciones()
        Dim archivo As New IO.FileInfo(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location) & "\ElriVo.xml")
        Dim documento As New XmlDocument
        documento.Load(archivo.FullName)
        For Each nodo As XmlNode In documento("configuration")("Usuario")
            If nodo.Name = "add" AndAlso nodo.Attributes.GetNamedItem("key").Value = Me.Name Then
                Me.WindowState = If(nodo.Attributes.GetNamedItem("value").Value = "1", FormWindowState.Maximized, FormWindowState.Normal)
            End If
        Next
    End Sub

    Private Sub Texto()
        Label23.Text = "Proveedor"
        Label59.Text = "Forma de Pago"
        Label1.Text = "Caja"
        Label3.Text = "Concepto"
        Label56.Text = "Moneda"
        Label52.Text = "Importe"
        Label53.Text = "Cotización"
        Label17.Text = "Tipo de Comprobante"
        Label19.Text = "Número"
        Label16.Text = "Moneda"
        Label15.Text = "Fecha"
    End Sub

    ''' <summary>Empties the sheet and its payment lines.</summary>
    Private Sub Limpiar()
        Me.Tag = 0
        codplanilla = 0
        For Each caja As Control In {txtsucursal, txtcomprobante, txtclasemoneda, txtFecha2, TxtMoneda1, TxtMoneda2, TxtMoneda8, TxtMoneda9, TxtMoneda12,
                                     lblsucursal, lblcomprobante, lblmoneda, Label14, TextBox24, Label55, TxtMoneda34, TxtMoneda36}
            caja.Text = ""
        Next
        limpiarFormaDePago()
        LimpiarCheque()
        detFormaPago.Rows.Clear()
        dtCheque.Rows.Clear()
        importeIngresado = 0
        CalcularVuelto()
        Label74.Text = ""
        Label75.Text = ""
        MostrarDataGridFormaPago()
    End Sub

    ''' <summary>Browsing: the arrows, Buscar and Modificar; the payment lines are closed.</summary>
    Private Sub HabilitarBotones()
        modificar = 0
        For Each boton As Button In {cmdPrimero, cmdAnterior, cmdSiguiente, cmdUltimo, cmdBuscar, cmdModificar}
            boton.Enabled = True
        Next
        For Each boton As Button In {cmdGrabar, cmdCancelar, cmdAceptaFormaPago, cmdEliminaFormaPago, cmdNuevo, cmdEliminar}
            boton.Enabled = False
        Next
    End Sub

    ''' <summary>Editing the sheet's payment lines: only Grabar and Cancelar, and the line's buttons.</summary>
    Private Sub DeshabilitarBotones()
        modificar = 1
        For Each boton As Button In {cmdPrimero, cmdAnterior, cmdSiguiente, cmdUltimo, cmdBuscar, cmdModificar}
            boton.Enabled = False
        Next
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        cmdAceptaFormaPago.Enabled = True
    End Sub

    ''' <summary>Reloads the codes of the company's sheets while CargarDatos is set, then clears it.</summary>
    Private Sub VerificarDatos()
        If CargarDatos Then
            dtCodigo = SentPlanilla.DsRecorrerCodigo(EmpCodigo).Copy
            CargarDatos = False
        End If
    End Sub

    ''' <summary>Shows the sheet at the current place of the list.</summary>
    Private Sub AsignarDataBinds()
        If dtCodigo Is Nothing OrElse dtCodigo.Rows.Count = 0 Then Exit Sub
        MostrarPlanilla(CLng(dtCodigo.Rows(Me.BindingContext(dtCodigo).Position)("CODPLANILLA")))
    End Sub

    ''' <summary>Shows the sheet found by Buscar, and puts the list on it.</summary>
    Private Sub AsignarDataBindsBuscar(ByVal codigo As Long)
        VerificarDatos()
        For i As Integer = 0 To dtCodigo.Rows.Count - 1
            If CLng(dtCodigo.Rows(i)("CODPLANILLA")) = codigo Then Me.BindingContext(dtCodigo).Position = i
        Next
        MostrarPlanilla(codigo)
    End Sub

    ''' <summary>The sheet's header and totals; what is still to be paid is its total.</summary>
    Private Sub MostrarPlanilla(ByVal codigo As Long)
        Limpiar()
        Dim cabecera As DataTable = SentPlanilla.DsRecorrerDescripcion(codigo)
        If cabecera.Rows.Count = 0 Then Exit Sub
        Dim fila As DataRow = cabecera.Rows(0)
        Me.Tag = codigo
        codplanilla = CInt(codigo)
        txtsucursal.Text = fila("NUMSUCURSAL").ToString : txtsucursal.Tag = fila("CODSUCURSAL") : lblsucursal.Text = fila("DESSUCURSAL").ToString
        txtcomprobante.Text = fila("NUMTIPOCOMPRO").ToString : txtcomprobante.Tag = fila("CODCOMPROBANTE") : lblcomprobante.Text = fila("DESCOMPROBANTE").ToString
        Label14.Text = fila("NUMPLANILLA").ToString
        txtFecha2.Text = fila("FECHAPLANILLA").ToString
        txtclasemoneda.Text = fila("NUMMONEDA").ToString : txtclasemoneda.Tag = fila("CODMONEDA") : lblmoneda.Text = fila("DESMONEDA").ToString
        moneda2 = fila("CODMONEDA").ToString
        NumMoneda = txtclasemoneda.Text
        canDecimales = If(Val(sentfuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", fila("CODMONEDA"), EmpCodigo)) = 0, 0, CANDECIMALESIMPORTE)
        For Each importe As TxtMoneda.TxtMoneda In {TxtMoneda8, TxtMoneda9, TxtMoneda12, TxtImporteIngresado, TxtMonedaVuelto, TxtTotalFormaPago}
            importe.TxtMonedaDecimales = canDecimales
        Next
        TxtMoneda1.TextoSQL(fila("COTIZACION1"))
        TxtMoneda2.TextoSQL(fila("COTIZACION2"))
        TxtMonedaC1.TextoSQL(fila("COTIZACION1"))
        TxtMoneda12.TextoSQL(fila("TOTALFACTURAS"))
        TxtMoneda8.TextoSQL(fila("TOTALRETENCION"))
        TxtMoneda9.TextoSQL(fila("TOTALPLANILLA"))
        importeTotal = CDec(TxtMoneda9.Text)
        Label75.Text = TxtMoneda9.Text
        CalcularVuelto()
        Agenda.Dispose()
        Agenda = New Agenda
        Agenda.Tag = codigo
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdModificar.Click
        If Val(Me.Tag) = 0 Then
            Mensaje("Seleccione una planilla", WinPopup1) : Exit Sub
        End If
        If Val(sentfuncion.ExecuteScalar("SELECT COUNT(*) FROM PLANILLAFORMAPAGO WHERE CODPLANILLA = " & CLng(Me.Tag))) > 0 Then
            Mensaje("La planilla ya tiene sus formas de pago", WinPopup1) : Exit Sub
        End If
        DeshabilitarBotones()
        TextBox24.Text = txtclasemoneda.Text
        MonedaPredeterminadaPago()
        TextBox38.Focus()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancelar.Click
        HabilitarBotones()
        If Val(Me.Tag) <> 0 Then MostrarPlanilla(CLng(Me.Tag)) Else Limpiar()
    End Sub

    ''' <summary>
    ''' Saves the payment lines once they pay the sheet's total: the instalments of the sheet (as
    ''' Agenda lists them) are paid by each supplier's lines in order (MakeFormaPago).
    ''' </summary>
    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdGrabar.Click
        If detFormaPago.Rows.Count = 0 Then
            Mensaje("Ingrese una Forma de Pago", WinPopup1) : TextBox5.Focus() : Exit Sub
        End If
        If importeIngresado <> importeTotal Then
            Mensaje("El Total de Forma de Pago debe ser igual al Total de Factura", WinPopup1) : TextBox5.Focus() : Exit Sub
        End If
        If Agenda.dtResultado.Rows.Count = 0 Then
            Agenda.Tag = Me.Tag
            Agenda._Load(Nothing, Nothing)
            Agenda.GenerarResultado()
        End If
        MakeFormaPago()
        If SentPlanilla.InsertarPlanillaFormaPago(UsuCodigo, EmpCodigo, CLng(Me.Tag), Label14.Text, detFormaPago, canDecimales, CStr(txtsucursal.Tag), TxtMoneda1.Text, TxtMoneda2.Text,
                                                  CStr(txtclasemoneda.Tag), TxtMoneda8.Text, TxtMoneda9.Text, TxtMoneda12.Text, Agenda.dtResultado, dtCheque, lblsucursal.Text, dtResultadoCompras) Then
            Mensaje("Registro guardado correctamente", WinPopup1)
            HabilitarBotones()
            MostrarPlanilla(CLng(Me.Tag))
            CargarDetalle()
        End If
    End Sub

#End Region

#Region "Linea de pago"

    ''' <summary>The supplier of the line, which has to be one of the sheet's.</summary>
    Private Sub TextBox38_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox38.Validated
        CodProveedor = 0
        Label24.Text = ""
        If TextBox38.Text.Trim = "" OrElse Not cmdAceptaFormaPago.Enabled Then Exit Sub
        Dim codigo As Long = sentfuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox38.Text.Trim, EmpCodigo)
        If codigo = 0 OrElse Val(sentfuncion.ExecuteScalar("SELECT COUNT(*) FROM PLANILLADETALLE WHERE CODPLANILLA = " & CLng(Me.Tag) & " AND CODPROVEEDOR = " & codigo)) = 0 Then
            Mensaje("El proveedor no está en la planilla", WinPopup1)
            TextBox38.Focus()
            Exit Sub
        End If
        CodProveedor = codigo
        TextBox38.Tag = codigo
        NumProveedor = TextBox38.Text.Trim
        DesProveedor = sentfuncion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PROVEEDOR", "CODPROVEEDOR", codigo, EmpCodigo)
        Label24.Text = DesProveedor
        If TextBox26.Text.Trim = "" Then TextBox26.Text = DesProveedor
    End Sub

    ''' <summary>The form of payment; a cheque is entered in its tab.</summary>
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox5.Validated
        Mensaje(sentfuncion.validacion_codigo_tabla_dependiente(cmdAceptaFormaPago, TextBox5, Label60, "CODTIPOPAGO", "TIPOPAGO", "DESTIPOPAGO", "NUMTIPOPAGO", EmpCodigo), WinPopup1)
        CodTipoPago = CLng(Val(TextBox5.Tag))
        TipoPago = TextBox5.Text.Trim
        If TipoPago = "CHE" Then TabControl1.SelectedTab = TabPage3
    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox1.Validated
        If TextBox1.Text.Trim = "" Then Exit Sub
        banSesion = False
        AbrirCajero(False)
    End Sub

    ''' <summary>The till's expense concept.</summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox2.Validated
        If TextBox2.Text.Trim = "" Then Exit Sub
        Mensaje(sentfuncion.validacion_codigo_tabla_dependiente(cmdAceptaFormaPago, TextBox2, Label2, "CODTIPOEGRESO", "TIPOEGRESO", "DESTIPOEGRESO", "NUMTIPOEGRESO", EmpCodigo), WinPopup1)
        CodConcepto = CLng(Val(TextBox2.Tag))
        NumConcepto = TextBox2.Text.Trim
        DesConcepto = Label2.Text.Trim
    End Sub

    Private Sub TextBox30_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox30.Validated
        Mensaje(sentfuncion.validacion_codigo_tabla_dependiente(cmdAceptaFormaPago, TextBox30, Label67, "CODBANCO", "BANCO", "DESBANCO", "NUMBANCO", EmpCodigo), WinPopup1)
    End Sub

    ''' <summary>
    ''' The till of a line that is not a cheque: from the box (or, for the bulk cash lines, the till
    ''' already chosen), with its cashier; a till closed on or after the sheet's date is refused.
    ''' </summary>
    Private Sub AbrirCajero(ByVal cajaElegida As Boolean)
        banSesion = False
        If Not cajaElegida Then
            NumCaja = sentfuncion.Validar_Tabla("NUMCAJA", "CAJA", "NUMEROCAJA", TextBox1.Text.Trim, EmpCodigo)
            NumeroCaja = TextBox1.Text.Trim
        End If
        If NumCaja = 0 Then
            Mensaje("La caja no existe", WinPopup1) : TextBox1.Focus() : Exit Sub
        End If
        TextBox1.Tag = NumCaja
        lblDescripcionCaja.Text = sentfuncion.ExecuteScalar("SELECT rtrim(ISNULL(MAX(DESCOBRADOR),'')) FROM CAJA C JOIN COBRADOR CO ON CO.CODCOBRADOR = C.CODCOBRADOR AND C.NUMCAJA = " & NumCaja)
        If sentCierreCaja.VerificarCierre(NumCaja, EmpCodigo, txtFecha2.FechaCadena, "<=") Then
            Mensaje("Atención.!!! La Caja " & NumeroCaja & " ya está cerrada.!", WinPopup1)
            Exit Sub
        End If
        banSesion = True
    End Sub

    ''' <summary>Empties the boxes of a payment line (the currency and its rates stay).</summary>
    Private Sub limpiarFormaDePago()
        For Each caja As Control In {TextBox38, Label24, TextBox5, Label60, TxtMoneda32, TextBox1, lblDescripcionCaja, TextBox2, Label2}
            caja.Text = ""
        Next
        TextBox38.Tag = 0
        TextBox5.Tag = 0
        TextBox1.Tag = 0
        TextBox2.Tag = 0
    End Sub

    ''' <summary>The sheet's payment lines; LIN keys the cheque of a line.</summary>
    Private Sub MakeTableFormaPago()
        detFormaPago = New DataTable("detFormaPago")
        detFormaPago.Columns.Add("LIN", GetType(Integer))
        detFormaPago.Columns.Add("CODTIPOPAGO", GetType(Long))
        detFormaPago.Columns.Add("NUMTIPOPAGO", GetType(String))
        detFormaPago.Columns.Add("CODMONEDA", GetType(Long))
        detFormaPago.Columns.Add("NUMMONEDA", GetType(String))
        detFormaPago.Columns.Add("COTIZACION1", GetType(String))
        detFormaPago.Columns.Add("COTIZACION2", GetType(String))
        detFormaPago.Columns.Add("IMPORTE", GetType(String))
        detFormaPago.Columns.Add("NUMCAJA", GetType(Long))
        detFormaPago.Columns.Add("NUMEROCAJA", GetType(String))
        detFormaPago.Columns.Add("CODCONCEPTO", GetType(Long))
        detFormaPago.Columns.Add("NUMCONCEPTO", GetType(String))
        detFormaPago.Columns.Add("DESCONCEPTO", GetType(String))
        detFormaPago.Columns.Add("NUMEROEGRESO", GetType(String))
        detFormaPago.Columns.Add("CODPROVEEDOR", GetType(Long))
        detFormaPago.Columns.Add("NUMPROVEEDOR", GetType(String))
        detFormaPago.Columns.Add("PROVEEDOR", GetType(String))
        detFormaPago.Columns.Add("BANSESION", GetType(Boolean))
        detFormaPago.Columns.Add("MASIVO", GetType(Boolean))
        detFormaPago.Columns.Add("MODALIDADPAGO", GetType(Integer))
    End Sub

    ''' <summary>Writes the line read into the fields: over the one chosen in the grid, or as a new one.</summary>
    Private Sub MakeDataSetFormaPago()
        Dim fila As DataRow
        If modificarFormaPago Then
            fila = detFormaPago.Rows(lineaPago)
        Else
            fila = detFormaPago.NewRow
            fila("LIN") = lineaPago
        End If
        fila("CODTIPOPAGO") = CodTipoPago
        fila("NUMTIPOPAGO") = TipoPago
        fila("CODMONEDA") = codmoneda
        fila("NUMMONEDA") = Moneda
        fila("COTIZACION1") = cotizacion1.Text
        fila("COTIZACION2") = cotizacion2.Text
        fila("IMPORTE") = TxtImporteFormaPago.Text
        fila("NUMCAJA") = NumCaja
        fila("NUMEROCAJA") = NumeroCaja
        fila("CODCONCEPTO") = CodConcepto
        fila("NUMCONCEPTO") = NumConcepto
        fila("DESCONCEPTO") = DesConcepto
        fila("NUMEROEGRESO") = NumeroEgreso
        fila("CODPROVEEDOR") = CodProveedor
        fila("NUMPROVEEDOR") = NumProveedor
        fila("PROVEEDOR") = DesProveedor
        fila("BANSESION") = banSesion
        fila("MASIVO") = masivo
        fila("MODALIDADPAGO") = 0
        If Not modificarFormaPago Then detFormaPago.Rows.Add(fila)
        modificarFormaPago = False
        modificarCheque = False
    End Sub

    Private Sub MakeDataStyleFormaPago()
        Dim estilo As New DataGridTableStyle
        estilo.MappingName = "detFormaPago"
        estilo.AlternatingBackColor = Color.LightGray
        For Each columna As String() In {New String() {"PROVEEDOR", "Proveedor", "220"}, New String() {"NUMTIPOPAGO", "Forma de Pago", "90"},
                                         New String() {"NUMMONEDA", "Moneda", "60"}, New String() {"IMPORTE", "Importe", "110"},
                                         New String() {"NUMEROCAJA", "Caja", "60"}, New String() {"DESCONCEPTO", "Concepto", "160"}}
            Dim texto As New DataGridTextBoxColumn
            texto.MappingName = columna(0)
            texto.HeaderText = columna(1)
            texto.Width = CInt(columna(2))
            estilo.GridColumnStyles.Add(texto)
        Next
        estilo.SelectionBackColor = Color.PaleGreen
        dgFormaPago.ReadOnly = True
        dgFormaPago.TableStyles.Clear()
        dgFormaPago.TableStyles.Add(estilo)
    End Sub

    ''' <summary>Takes out the line chosen in the grid (and its cheque); the lines after it move up.</summary>
    Private Sub EliminarDetalleFormaPago()
        If Not modificarFormaPago OrElse lineaPago < 0 OrElse lineaPago >= detFormaPago.Rows.Count Then Exit Sub
        Dim lin As Integer = CInt(detFormaPago.Rows(lineaPago)("LIN"))
        If detFormaPago.Rows(lineaPago)("NUMTIPOPAGO").ToString.Trim = "CHE" Then EliminaCheque()
        dtCheque.AcceptChanges()
        detFormaPago.Rows.RemoveAt(lineaPago)
        For Each fila As DataRow In detFormaPago.Rows
            If CInt(fila("LIN")) > lin Then fila("LIN") = CInt(fila("LIN")) - 1
        Next
        For Each fila As DataRow In dtCheque.Select("Linea > " & lin, "Linea")
            fila("Linea") = CInt(fila("Linea")) - 1
        Next
        modificarFormaPago = False
        modificarCheque = False
        cmdEliminaFormaPago.Enabled = False
        limpiarFormaDePago()
        LimpiarCheque()
        MakeDataStyleFormaPago()
        MostrarDataGridFormaPago()
        RecalculoTotal()
    End Sub

    ''' <summary>The rows of the table that fit the filter, in the order given.</summary>
    Private Function SelectDataTable(ByVal tabla As DataTable, ByVal filtro As String, ByVal orden As String) As DataTable
        Dim resultado As DataTable = tabla.Clone
        For Each fila As DataRow In tabla.Select(filtro, orden)
            resultado.ImportRow(fila)
        Next
        Return resultado
    End Function

    ''' <summary>Each instalment of the sheet paid by each form of payment (the columns MakeFormaPago fills).</summary>
    Private Sub MakeTableCompras(ByVal tabla As DataTable)
        tabla.Columns.Add("CODCOMPRA", GetType(Long))
        tabla.Columns.Add("NUMCOMPRA", GetType(String))
        tabla.Columns.Add("CUOTA", GetType(String))
        tabla.Columns.Add("CODTIPOPAGO", GetType(Long))
        tabla.Columns.Add("NUMTIPOPAGO", GetType(String))
        tabla.Columns.Add("CODMONEDA", GetType(String))
        tabla.Columns.Add("NUMMONEDA", GetType(String))
        tabla.Columns.Add("COTIZACION1", GetType(String))
        tabla.Columns.Add("COTIZACION2", GetType(String))
        tabla.Columns.Add("CODPROVEEDOR", GetType(Long))
        tabla.Columns.Add("PROVEEDOR", GetType(String))
        tabla.Columns.Add("MODALIDADPAGO", GetType(String))
        tabla.Columns.Add("CODCONCEPTO", GetType(String))
        tabla.Columns.Add("DESCONCEPTO", GetType(String))
        tabla.Columns.Add("NUMCAJA", GetType(String))
        tabla.Columns.Add("NUMEROCAJA", GetType(String))
        tabla.Columns.Add("IMPORTE", GetType(String))
        tabla.Columns.Add("IMPORTERETENCION", GetType(String))
    End Sub

    ''' <summary>"Imprimir Orden de Pago": the sheet's payment orders, one line per instalment, in the report window.</summary>
    Private Sub RangoOrdenPagoOtros()
        If Val(Me.Tag) = 0 Then
            Mensaje("Seleccione una planilla", WinPopup1) : Exit Sub
        End If
        Dim ordenes As New DataSet("OrdenPago")
        ordenes.Tables.Add(SentPlanilla.CargarDetalleTable(CLng(Me.Tag)))
        Dim reporte As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        reporte.SetDataSource(ordenes)
        Dim ver As New VerInformes
        ver.Text = "Orden de Pago - Planilla " & Label14.Text
        ver.MyCrystalReportViewer1.ReportSource = reporte
        ver.Show()
    End Sub

    ''' <summary>"Pago Masivo en Efectivo": the sheet's instalments to be paid in cash are ticked in Agenda.</summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        If modificar <> 1 Then Exit Sub
        Agenda.Tag = Me.Tag
        Agenda.dtTotalPagado = TotalPagado()
        Agenda.ShowDialog()
        cargarEfectivo()
    End Sub

    ''' <summary>Per supplier of the sheet: what it is owed (TOTAL) and what its lines already pay in other forms (IMPORTE).</summary>
    Private Function TotalPagado() As DataTable
        Dim tabla As New DataTable("TotalPagado")
        tabla.Columns.Add("CODPROVEEDOR", GetType(Long))
        tabla.Columns.Add("IMPORTE", GetType(Decimal))
        tabla.Columns.Add("TOTAL", GetType(Decimal))
        For Each proveedor As DataRow In sentfuncion.DsRecorrerTablaDistinct("P.CODPROVEEDOR", "PLANILLADETALLE P", "CODPLANILLA =  " & CLng(Me.Tag) & " ----------------", "---", EmpCodigo).Tables("Table").Rows
            Dim pagado As Decimal = 0
            For Each linea As DataRow In detFormaPago.Rows
                If CLng(linea("CODPROVEEDOR")) = CLng(proveedor("NUMCODIGO")) AndAlso Not CBool(linea("MASIVO")) Then pagado += CDec(linea("IMPORTE"))
            Next
            tabla.Rows.Add(CLng(proveedor("NUMCODIGO")), pagado,
                           CDec(Val(sentfuncion.ExecuteScalar("SELECT SUM(IMPORTE) - SUM(IMPORTERETENCION) FROM PLANILLADETALLE WHERE CODPLANILLA = " & CLng(Me.Tag) & " AND CODPROVEEDOR = " & CLng(proveedor("NUMCODIGO"))))))
        Next
        Return tabla
    End Function

#End Region

End Class
