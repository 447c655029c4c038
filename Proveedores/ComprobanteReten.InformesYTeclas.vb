' What ComprobanteReten still lacked, from ComprobanteRetenTotal (the form it was cloned from): Modificar, the reports
' (Reporte, Button1), the arrow-key moves, the invoice grid's line buttons (CmdNuevo1, CmdBorrar1) and the '*' searches
' of the currency (TextBox18) and percentage (TxtMoneda10) boxes, adapted to this screen, whose lines carry the
' withholding typed for each (RetenCompra) and whose total is typed in TxtMoneda5.
Imports System.Math

Partial Public Class ComprobanteReten
    Inherits System.Windows.Forms.Form

#Region "Modificar"

    ''' <summary>Lets the loaded voucher be changed; Grabar then saves it over the stored one.</summary>
    Public Sub Modificar()
        If Val(TextBox4.Text) = 0 Then Exit Sub
        Me.cmdGrabar.Text = "&Grabar Mod."
        Botones(True)
        TextBox9.Focus()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub

#End Region

#Region "Informes"

    Private Sub cmdReporte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReporte.Click
        InformeRetenFact()
    End Sub

    ''' <summary>Yes prints the voucher at once; any other answer shows it in the report window.</summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim prueba As New frmMensaje
        prueba.lblMensaje.Text = "Desea Imprimir el Comprobante.?"
        prueba.ShowDialog()
        If prueba.DialogResult = Windows.Forms.DialogResult.Yes Then
            ImpRetencionSinView()
        Else
            InformeComprobanteRetencion()
        End If
    End Sub

    ''' <summary>The folder of the report schema: the program's, or the one above it when it runs from bin.</summary>
    Private Function RutaInforme() As String
        Dim Path As String = New Funcion.Sistema().AppPath(False)
        If Path.Substring(Path.Length - 3, 3) = "bin" Then
            Path = Path.Substring(0, Path.Length - 4)
        End If
        Return Path & "\DsBalance.xsd"
    End Function

    Private Function DatosComprobante() As DataSet
        Dim moneda_desc_ = sentFuncion.Descripcion_Tabla("RTRIM(DESMONEDA)", "MONEDA", "NUMMONEDA", TextBox18.Text, Principal.EmpCodigo)
        Return New SentInformes.Informes().InfComprobanteReten(candecimales, moneda_desc_, CLng(TxtMoneda18.Text), Val(TextBox18.Tag), Val(TextBox5.Text), CompraTexto, RutaInforme(), _
            Principal.EmpCodigo, Principal.EmpDescripcion, Principal.SucCodigo, Principal.SucDescripcion, Val(TextBox4.Text), _
            TextBox1.Text.Trim.ToUpper, TextBox3.Text.Trim.Trim, TextBox2.Text.Trim, TextBox9.Text.Trim.Trim, TextBox13.Text.Trim, TextBox14.Text.Trim)
    End Function

    Private Sub Mostrar(ByVal reporte As CrystalDecisions.CrystalReports.Engine.ReportDocument)
        Dim Retencion As New VerInformes
        Retencion.MyCrystalReportViewer1.ReportSource = reporte
        Retencion.WindowState = FormWindowState.Maximized
        Retencion.Show()
    End Sub

    Public Sub InformeComprobanteRetencion()
        Dim RetenRep As New Reportes.impComprobanteRetencion
        CompraTexto = NumeroaLetras(CDec(TxtMoneda5.Text))
        Try
            RetenRep.SetDataSource(DatosComprobante())
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        Mostrar(RetenRep)
    End Sub

    ''' <summary>Prints the voucher with the amount in words of the last one shown.</summary>
    Public Sub ImpRetencionSinView()
        Dim RetenRep As New Reportes.impComprobanteRetencion
        RetenRep.SetDataSource(DatosComprobante())
        RetenRep.PrintToPrinter(1, False, 0, 0)
    End Sub

    ''' <summary>The voucher with its invoices (the retention-per-invoice report), in the report window.</summary>
    Public Sub InformeRetenFact()
        Dim RetenRep As New Reportes.impRetencion
        conta = Math.Round(CDec(TxtMoneda5.Text), candecimales)
        CompraTexto = NumeroaLetras(conta)
        Try
            Dim moneda_desc_ = sentFuncion.Descripcion_Tabla("RTRIM(DESMONEDA)", "MONEDA", "NUMMONEDA", TextBox18.Text, Principal.EmpCodigo)
            RetenRep.SetDataSource(New SentInformes.Informes().InfRetenFact(candecimales, moneda_desc_, CLng(TxtMoneda18.Text), Val(TextBox18.Tag), Val(TextBox5.Text), CompraTexto, RutaInforme(), _
            Principal.EmpCodigo, Principal.EmpDescripcion, Principal.SucCodigo, Principal.SucDescripcion, Val(TextBox4.Text), _
            TextBox1.Text.Trim.ToUpper, TextBox3.Text.Trim.Trim, TextBox2.Text.Trim, TextBox9.Text.Trim.Trim, TextBox13.Text.Trim, TextBox14.Text.Trim))
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        Mostrar(RetenRep)
    End Sub

#End Region

#Region "Lineas"

    Private Sub CmdNuevo1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNuevo1.Click
        Limpiar_dgCompras()
        TextBox6.Focus()
    End Sub

    Private Sub CmdBorrar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBorrar1.Click
        EliminarCompra()
    End Sub

    ''' <summary>
    ''' Removes the invoice line picked in the grid (Linea), once confirmed, with its credit-note links, and takes
    ''' its amounts off the footer's totals (the withholding too: here it is the line's own).
    ''' </summary>
    Private Sub EliminarCompra()
        Dim index As Integer
        Dim mframe As frmMensaje

        If dtCompras.Rows.Count = 0 Then
            Mensaje("No existen datos a eliminar..verifique!!")
            TextBox6.Focus()
        Else
            If Linea = 0 Then Exit Sub

            mframe = New frmMensaje
            mframe.lblMensaje.Text = "Desea eliminar la compra " & dtCompras.Rows(Linea - 1).Item("TipoComprobante") & " " & dtCompras.Rows(Linea - 1).Item("NumCompra") & " "
            mframe.ShowDialog()

            If mframe.DialogResult = DialogResult.Yes Then
                index = Linea - 1

                TxtMoneda2.Text = CDec(TxtMoneda2.Text) - dtCompras.Rows(index).Item("TotalCompra")
                total_venta = total_venta - dtCompras.Rows(index).Item("TotalCompra")
                TxtMoneda3.Text = CDec(TxtMoneda3.Text) - dtCompras.Rows(index).Item("BaseAfecta")
                total_base = total_base - dtCompras.Rows(index).Item("BaseAfecta")
                TxtMoneda2.TextoSQL(TxtMoneda2.Text)
                TxtMoneda3.TextoSQL(TxtMoneda3.Text)

                If TxtMoneda4.Text <> 0 Then
                    TxtMoneda4.Text = CDec(TxtMoneda4.Text) - dtCompras.Rows(index).Item("TotalIva")
                    total_iva = total_iva - dtCompras.Rows(index).Item("TotalIva")
                    TxtMoneda4.TextoSQL(TxtMoneda4.Text)
                End If
                If TxtMoneda5.Text <> 0 Then
                    TxtMoneda5.Text = CDec(TxtMoneda5.Text) - dtCompras.Rows(index).Item("RetenCompra")
                    TxtMoneda5.TextoSQL(TxtMoneda5.Text)
                End If

                dtCompras.Rows(index).Delete()

                For index = 0 To dtCompras.Rows.Count - 1
                    dtCompras.Rows(index).Item("Compra") = index + 1
                Next

                ' The credit notes of the purchase removed (codcompra_pago, loaded by cargarlinea) go with it.
                Dim j As Integer = 0
                While j < dtPagoRetenNc.Rows.Count
                    If codcompra_pago = dtPagoRetenNc.Rows(j).Item("Codcompra") Then
                        dtPagoRetenNc.Rows(j).Delete()
                        MakeStylePagoRetenNc()
                        Mostrar_datagrid_Pago()
                    Else
                        j += 1
                    End If
                End While

                If dtCompras.Rows.Count = 0 Then
                    TxtMoneda2.Text = 0
                    TxtMoneda3.Text = 0
                    TxtMoneda4.Text = 0
                    TxtMoneda5.Text = 0
                    TxtMoneda10.Text = 0
                End If

                MakeStyleCompra()
                Limpiar_dgCompras()
                Linea = 0
                TextBox6.Focus()
            End If
            mframe.Dispose()
        End If
    End Sub

#End Region

#Region "Busquedas"

    ''' <summary>'*' searches the currency (its rate follows); Enter goes on to the rate.</summary>
    Private Sub TextBox18_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox18.KeyPress
        Dim ct As Short = Asc(e.KeyChar)
        If ct = 42 Then
            Dim ds As DataSet
            MdBuscador.Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "")
            TextBox18.DataBindings.Clear()
            ds = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(MdBuscador.Campo_clave_tablas), EmpCodigo)
            TextBox18.DataBindings.Add(New Binding("Text", ds, "Table.NUMCODIGO"))
            TextBox18.Text = TextBox18.Text.Trim
            MonedaCotizacion()
            e.Handled = True
        End If
        If ct = 13 Then
            TxtMoneda18.Focus()
        End If
    End Sub

    ''' <summary>'*' searches the withholding type (its code in Tag, its percentage shown); Enter goes on to the responsible.</summary>
    Private Sub TxtMoneda10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda10.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox13.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_TipoRetencion(TxtMoneda10)
            e.Handled = True
        End If
    End Sub

    Private Sub Buscar_TipoRetencion(ByVal control As TxtMoneda.TxtMoneda)
        CodigoBus = "CODTIPORETEN"
        DescripcionBus = "ISNULL(DESTIPORETEN, '')"
        NumCodigoBus = "ISNULL(NUMTIPORETEN, '')"
        NombreTablaBus = "TIPORETENCION"

        Dim VentanaBuscador As New BuscarProducto
        VentanaBuscador.Text = "TipoComprobante"
        VentanaBuscador.ShowDialog()
        If VentanaBuscador.DialogResult = DialogResult.OK Then
            Dim res As Parametros = VentanaBuscador.ResultadoBusqueda
            control.Tag = res.CodBuscar
            control.Text = sentFuncion.Descripcion_Tabla("PORCENTAJE", "TIPORETENCION", "CODTIPORETEN", CStr(Val(control.Tag)), EmpCodigo)
            control.TextoSQL(control.Text)
        End If
    End Sub

#End Region

#Region "Flechas"

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox10.Focus()
            Case Keys.Down
                TextBox3.Focus()
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox10.Focus()
            Case Keys.Down
                TextBox1.Focus()
            Case Keys.Right
                TextBox10.Focus()
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
            Case Keys.Down
                TextBox18.Focus()
        End Select
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox17.Focus()
            Case Keys.Right
                FlatCheckBox2.Focus()
            Case Keys.Down
                TextBox11.Focus()
        End Select
    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox18.Focus()
            Case Keys.Down
                TextBox9.Focus()
            Case Keys.Right
                TextBox7.Focus()
        End Select
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox18.Focus()
            Case Keys.Down
                TextBox9.Focus()
            Case Keys.Right
                TextBox12.Focus()
            Case Keys.Left
                TextBox6.Focus()
        End Select
    End Sub

    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        Select Case e.KeyCode
            Case Keys.Right
                TextBox2.Focus()
            Case Keys.Down
                TextBox2.Focus()
            Case Keys.Up
                TextBox11.Focus()
        End Select
    End Sub

    Private Sub TextBox11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox11.KeyDown
        Select Case e.KeyCode
            Case Keys.Right
                cmdNuevo.Focus()
            Case Keys.Down
                TextBox10.Focus()
            Case Keys.Left
                FlatCheckBox1.Focus()
            Case Keys.Up
                TextBox5.Focus()
        End Select
    End Sub

    Private Sub TextBox12_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox12.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox18.Focus()
            Case Keys.Down
                TextBox9.Focus()
            Case Keys.Right
                TxtMoneda1.Focus()
            Case Keys.Left
                TextBox7.Focus()
        End Select
    End Sub

    Private Sub TextBox17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox17.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox11.Focus()
            Case Keys.Down
                TextBox5.Focus()
        End Select
    End Sub

    Private Sub TextBox18_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox18.KeyDown
        Select Case e.KeyCode
            Case Keys.Up, Keys.Right
                TextBox3.Focus()
            Case Keys.Down
                TextBox6.Focus()
            Case Keys.Left
                TxtMoneda1.Focus()
        End Select
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox18.Focus()
            Case Keys.Down
                TextBox9.Focus()
            Case Keys.Right
                TxtMoneda14.Focus()
            Case Keys.Left
                TextBox12.Focus()
        End Select
    End Sub

    Private Sub TxtMoneda18_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda18.KeyDown
        Select Case e.KeyCode
            Case Keys.Right
                TxtMoneda17.Focus()
            Case Keys.Down
                TextBox6.Focus()
            Case Keys.Left
                TextBox18.Focus()
            Case Keys.Up
                TextBox3.Focus()
        End Select
    End Sub

    Private Sub TxtMoneda17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda17.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
            Case Keys.Down
                TextBox6.Focus()
            Case Keys.Left
                TxtMoneda18.Focus()
        End Select
    End Sub

#End Region

End Class
