Imports System.Data
Imports System.Data.SqlClient


Partial Public Class DebitosProveedores
    Inherits System.Windows.Forms.Form

    Private Sub TextBox13_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        If (Asc(e.KeyChar) = 13) Then Fecha1.Focus()
        If (Asc(e.KeyChar) = 42) Then
            Buscar_Tabla("ORDENPAGO", "ISNULL(CONCEPTO,'')", "NROORDEN", "NROORDEN", "Buscar Orden Pago", "CODCOMPRA IS NULL AND CODPROVEEDOR = " & TextBox2.Tag & " AND CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10),FECORDEN,103)", "Fecha Orden", "ISNULL(LTRIM(STR(IMPORTE,18,2)),0)", "Importe", "", "", "", "", "", "", "")

            If (Campo_clave_tablas = 0) Then
                TextBox13.Tag = 0
                TextBox13.Text = ""
                TxtMoneda29.Text = 0
            Else
                TextBox13.Tag = Campo_clave_tablas
                TextBox13.Text = Campo_clave_tablas
                TxtMoneda29.TextoSQL(Campo2_clave)
            End If
            e.Handled = True
        End If
        If (Asc(e.KeyChar) = 0) Then
            e.Handled = True
        End If

    End Sub


    Private Sub TextBox12_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.Validated
        If Me.cmdGrabar.Enabled = True Then
            Me.Label29.Text = ""
            Me.TextBox12.Tag = sentFuncion.Validar_Tabla("CODCENTRO", "CENTROCOSTO", "NUMCENTRO", Me.TextBox12.Text, EmpCodigo)
            If Me.TextBox12.Tag = 0 Then
                Mensaje("Codigo no existe...Verifique!!!", WinPopup1)
                TextBox12.Tag = 0
                Me.TextBox12.Text = ""
                Me.TextBox12.Focus()
                Exit Sub
            Else
                Me.Label29.Text = sentFuncion.Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "NUMCENTRO", Me.TextBox12.Text, EmpCodigo)
                If Me.Label29.Text = "0" Then
                    Me.Label29.Text = ""
                End If
                Exit Sub
            End If
        Else
            Exit Sub
        End If
    End Sub


    Private Sub FlatCheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlatCheckBox1.CheckedChanged
        If Me.FlatCheckBox1.Checked = True Then
            candecimales = CANDECIMALESCANTIDAD
        Else
            candecimales = 0
        End If
        TxtMoneda6.TxtMonedaDecimales = candecimales
        TxtMoneda7.TxtMonedaDecimales = candecimales
        TxtMoneda3.TxtMonedaDecimales = candecimales
        TxtMoneda8.TxtMonedaDecimales = candecimales
        TxtMoneda9.TxtMonedaDecimales = candecimales
        TxtMoneda13.TxtMonedaDecimales = candecimales
        TxtMoneda14.TxtMonedaDecimales = candecimales
        TxtMoneda25.TxtMonedaBase = candecimales
    End Sub


    Private Sub TextBox13_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.Validated
        If Me.cmdGrabar.Enabled = True Then
            If TextBox13.Text.Trim.Length <> 0 Then
                TextBox13.Text = sentFuncion.Descripcion_Tabla("NROORDEN", "ORDENPAGO", "NROORDEN = " + CStr(Val(TextBox13.Text)) + " AND CODEMPRESA = " & EmpCodigo & " AND CODPROVEEDOR = " & TextBox2.Tag & " AND CODCOMPRA IS NULL ----", "", EmpCodigo)
                If Me.TextBox13.Text = "0" Then
                    Mensaje("Número Orden Pago no Existe...", WinPopup1)
                    Me.TextBox13.Text = ""
                    TxtMoneda29.Text = 0
                    Me.TextBox13.Focus()
                Else
                    TxtMoneda29.Text = sentFuncion.Descripcion_Tabla("''), LTRIM(STR(IMPORTE,18,2)", "ORDENPAGO", "NROORDEN", Me.TextBox13.Text, EmpCodigo)
                    TxtMoneda29.TextoSQL(TxtMoneda29.Text)
                End If
            Else
                TxtMoneda29.Text = 0
            End If
        End If
    End Sub

    Private Sub LinkLabel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkLabel2.Click

        If TxtMoneda7.Text = "" Then
            TxtMoneda6.Focus()
        ElseIf CDec(TxtMoneda7.Text) = 0 Then
            TxtMoneda6.Focus()
        Else
            If TxtMoneda17.Text = "" Then
                TxtMoneda17.TextoSQL("0")
            End If
            If TxtMoneda15.Text = "" Then
                TxtMoneda15.TextoSQL("0")
            End If
            Dim tasaComprasFormaPagoCONRETENCION As New ComprasFormaPagoCONRETENCION
            tasaComprasFormaPagoCONRETENCION.canDecimales = candecimales
            tasaComprasFormaPagoCONRETENCION.CodigoCompra = Val(Me.TextBox8.Text)
            tasaComprasFormaPagoCONRETENCION.TxtMonedaC1.Text = CDec(TxtMoneda1.Text)
            tasaComprasFormaPagoCONRETENCION.importeTotal = TxtMoneda7.Text
            tasaComprasFormaPagoCONRETENCION.NumMoneda = TextBox4.Text.Trim
            tasaComprasFormaPagoCONRETENCION.detFormaPagoDatos = detFormaPago
            tasaComprasFormaPagoCONRETENCION.detChequeDatos = dtCheque
            tasaComprasFormaPagoCONRETENCION.detNotaCreditoDatos = dtNotaCredito
            tasaComprasFormaPagoCONRETENCION.detTarjetaDatos = dtTarjeta
            tasaComprasFormaPagoCONRETENCION.detRetencionDatos = dtRetencion
            tasaComprasFormaPagoCONRETENCION.Label75.Text = TxtMoneda7.Text
            tasaComprasFormaPagoCONRETENCION.Fecha1.Text = Fecha1.FechaCadena
            tasaComprasFormaPagoCONRETENCION.DesProveedor = Label10.Text.Trim
            tasaComprasFormaPagoCONRETENCION.CodProveedor = Val(TextBox2.Tag)
            tasaComprasFormaPagoCONRETENCION.TxtTotalImporteRetencion.Text = CDec(TxtMoneda17.Text)
            If Me.cmdGrabar.Enabled = True Then
                tasaComprasFormaPagoCONRETENCION.modificar = 1
                If tasaComprasFormaPagoCONRETENCION.ShowDialog = Windows.Forms.DialogResult.OK Then
                    detFormaPago = tasaComprasFormaPagoCONRETENCION.detFormaPago
                    dtCheque = tasaComprasFormaPagoCONRETENCION.dtCheque
                    dtTarjeta = tasaComprasFormaPagoCONRETENCION.dtTarjeta
                    dtNotaCredito = tasaComprasFormaPagoCONRETENCION.dtNotaCredito
                    dtRetencion = tasaComprasFormaPagoCONRETENCION.dtRetencion
                    modificaPagos = 1
                Else
                    modificaPagos = 0
                End If
                tasaComprasFormaPagoCONRETENCION.Dispose()
                Me.cmdGrabar.Focus()
            Else
                modificaPagos = 0
                tasaComprasFormaPagoCONRETENCION.modificar = 0
                tasaComprasFormaPagoCONRETENCION.ShowDialog()
                tasaComprasFormaPagoCONRETENCION.Dispose()
                Me.cmdNuevo.Focus()
            End If
        End If
    End Sub

    Private Sub MakeTableFormaPago()

        detFormaPago = New DataTable("detFormaPago")

        ' Declare  variables.
        Dim column As DataColumn

        Dim columnCodTipoPago As DataColumn
        Dim columnNumTipoPago As DataColumn
        Dim columnCodMoneda As DataColumn
        Dim columnNumMoneda As DataColumn
        Dim columnCotizacion1 As DataColumn
        Dim columnCotizacion2 As DataColumn
        Dim columnImporte As DataColumn
        Dim columnNumCaja As DataColumn
        Dim columnNumeroCaja As DataColumn
        Dim columnCodConcepto As DataColumn
        Dim columnNumConcepto As DataColumn
        Dim columnDesConcepto As DataColumn
        Dim columnNumeroEgreso As DataColumn

        ' Create new DataColumn, set DataType, ColumnName and add to DataTable.    
        column = New DataColumn("LIN", GetType(Long))

        columnCodTipoPago = New DataColumn("CODTIPOPAGO", GetType(Long))
        columnNumTipoPago = New DataColumn("NUMTIPOPAGO", GetType(String))
        columnCodMoneda = New DataColumn("CODMONEDA", GetType(Long))
        columnNumMoneda = New DataColumn("NUMMONEDA", GetType(String))
        columnCotizacion1 = New DataColumn("COTIZACION1", GetType(String))
        columnCotizacion2 = New DataColumn("COTIZACION2", GetType(String))
        columnImporte = New DataColumn("IMPORTE", GetType(String))
        columnNumCaja = New DataColumn("NUMCAJA", GetType(String))
        columnNumeroCaja = New DataColumn("NUMEROCAJA", GetType(String))
        columnCodConcepto = New DataColumn("CODCONCEPTO", GetType(Long))
        columnNumConcepto = New DataColumn("NUMCONCEPTO", GetType(String))
        columnDesConcepto = New DataColumn("DESCONCEPTO", GetType(String))
        columnNumeroEgreso = New DataColumn("NUMEROEGRESO", GetType(String))


        detFormaPago.Columns.Add(column)
        Dim CodigoDet(1) As DataColumn
        CodigoDet(0) = column
        detFormaPago.PrimaryKey = CodigoDet


        detFormaPago.Columns.Add(columnCodTipoPago)
        detFormaPago.Columns.Add(columnNumTipoPago)
        detFormaPago.Columns.Add(columnCodMoneda)
        detFormaPago.Columns.Add(columnNumMoneda)
        detFormaPago.Columns.Add(columnCotizacion1)
        detFormaPago.Columns.Add(columnCotizacion2)
        detFormaPago.Columns.Add(columnImporte)
        detFormaPago.Columns.Add(columnNumCaja)
        detFormaPago.Columns.Add(columnNumeroCaja)
        detFormaPago.Columns.Add(columnCodConcepto)
        detFormaPago.Columns.Add(columnNumConcepto)
        detFormaPago.Columns.Add(columnDesConcepto)
        detFormaPago.Columns.Add(columnNumeroEgreso)

    End Sub

    Private Sub MakeTableCheque()
        dtCheque = New DataTable("dtCheque")
        dtCheque.Clear()

        ' Declara Variables
        Dim column As DataColumn

        Dim columnCodBanco As DataColumn
        Dim columnBanco As DataColumn
        Dim columnCuenta As DataColumn
        Dim columnCodTipoDebito As DataColumn
        Dim columnNumTipoDebito As DataColumn
        Dim columnDesTipoDebito As DataColumn
        Dim columnCodTipoCheque As DataColumn
        Dim columnNumTipoCheque As DataColumn
        Dim columnDesTipoCheque As DataColumn
        Dim columnNumero As DataColumn
        Dim columnBeneficiario As DataColumn
        Dim columnVencimiento As DataColumn
        Dim columnCodDebito As DataColumn


        ' Create new DataColumn, set DataType,  ColumnName  and add to DataTable.    
        column = New DataColumn("Linea", GetType(Integer))
        columnCodBanco = New DataColumn("CodBanco", GetType(Integer))
        columnBanco = New DataColumn("Banco", GetType(String))
        columnCuenta = New DataColumn("Cuenta", GetType(String))
        columnCodTipoDebito = New DataColumn("CodTipoDebito", GetType(Integer))
        columnNumTipoDebito = New DataColumn("NumTipoDebito", GetType(String))
        columnDesTipoDebito = New DataColumn("DesTipoDebito", GetType(String))
        columnCodTipoCheque = New DataColumn("CodTipoCheque", GetType(Integer))
        columnNumTipoCheque = New DataColumn("NumTipoCheque", GetType(String))
        columnDesTipoCheque = New DataColumn("DesTipoCheque", GetType(String))
        columnNumero = New DataColumn("Numero", GetType(String))
        columnBeneficiario = New DataColumn("Beneficiario", GetType(String))
        columnVencimiento = New DataColumn("Vencimiento", GetType(String))
        columnCodDebito = New DataColumn("CodDebito", GetType(Integer))

        'Add columns To DetChequeDatatable.    
        dtCheque.Columns.Add(column)
        ' Make the ID column the primary key column.    
        Dim fact1(1) As DataColumn
        fact1(0) = column
        dtCheque.PrimaryKey = fact1
        ' Add the rest Of the columns.    
        dtCheque.Columns.Add(columnCodBanco)
        dtCheque.Columns.Add(columnBanco)
        dtCheque.Columns.Add(columnCuenta)
        dtCheque.Columns.Add(columnNumero)
        dtCheque.Columns.Add(columnBeneficiario)
        dtCheque.Columns.Add(columnVencimiento)
        dtCheque.Columns.Add(columnCodDebito)


    End Sub

    Private Sub MakeTableTarjeta()

        dtTarjeta = New DataTable("dtTarjeta")
        dtTarjeta.Clear()

        ' Dclara Variables
        Dim column As DataColumn
        Dim columnTarjeta As DataColumn
        Dim columnTipoTarjeta As DataColumn
        Dim columnNumero As DataColumn

        ' Create new DataColumn, set DataType,  
        ' ColumnName  and add to DataTable.    
        column = New DataColumn("Linea", GetType(Integer))
        columnTarjeta = New DataColumn("CodTarjeta", GetType(Integer))

        columnTipoTarjeta = New DataColumn("TipoTarjeta", GetType(String))
        columnNumero = New DataColumn("Numero", GetType(String))

        'Add columns To DataTable.    
        dtTarjeta.Columns.Add(column)

        ' Make the ID column the primary key column.    
        Dim fact1(1) As DataColumn
        fact1(0) = column
        dtTarjeta.PrimaryKey = fact1
        dtTarjeta.Columns.Add(columnTarjeta)
        dtTarjeta.Columns.Add(columnTipoTarjeta)
        dtTarjeta.Columns.Add(columnNumero)

    End Sub

    Private Sub MakeTableNotaCredito()

        dtNotaCredito = New DataTable("dtNotaCredito")
        dtNotaCredito.Clear()

        ' Dclara Variables
        Dim column As DataColumn
        Dim columnNumero As DataColumn

        ' Create new DataColumn, set DataType,  
        ' ColumnName  and add to DataTable.    
        column = New DataColumn("Linea", GetType(Integer))
        columnNumero = New DataColumn("Numero", GetType(String))

        'Add columns To DataTable.    
        dtNotaCredito.Columns.Add(column)

        ' Make the ID column the primary key column.    
        Dim fact1(1) As DataColumn
        fact1(0) = column
        dtNotaCredito.PrimaryKey = fact1
        ' Add the rest Of the columns.
        dtNotaCredito.Columns.Add(columnNumero)
    End Sub


    Private Sub CargarFormaDePago()
        MakeTableFormaPago()
        MakeTableCheque()
        MakeTableTarjeta()
        MakeTableNotaCredito()

        detFormaPago = sentDebitosProveedores.DsRecorrerFormasPago(Val(TextBox8.Text))
        dtCheque = sentDebitosProveedores.DsRecorrerCheque(Val(TextBox8.Text))
        dtTarjeta = sentDebitosProveedores.DsRecorrerTarjeta(Val(TextBox8.Text))
        dtNotaCredito = sentDebitosProveedores.DsRecorrerNotaCredito(Val(TextBox8.Text))
        dtRetencion = sentDebitosProveedores.DsRecorrerRetencion(Val(TextBox8.Text))
    End Sub

    Private Function TotalFormaCobro() As Boolean
        Dim i As Integer
        Dim cotizacion As Decimal
        Dim decimales As Integer

        Dim Total As Decimal = 0
        Dim importe As Decimal = 0
        Dim realimporte As Decimal = 0

        For i = 0 To detFormaPago.Rows.Count - 1
            importe = detFormaPago.Rows(i).Item("IMPORTE")
            If TextBox4.Text = detFormaPago.Rows(i).Item("NUMMONEDA") Then
                Total += CDec(detFormaPago.Rows(i).Item("IMPORTE"))
            Else
                cotizacion = detFormaPago.Rows(i).Item("COTIZACION1")
                realimporte = importe * cotizacion
                cotizacion = TxtMoneda1.Text
                If sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", TextBox4.Text, EmpCodigo) = 0 Then
                    decimales = 0
                Else
                    decimales = CANDECIMALESIMPORTE
                End If
                Total = Total + Math.Round(realimporte / cotizacion, decimales)
            End If
        Next

        If Total <> CDec(TxtMoneda7.Text) Then
            Return False
        Else
            Return True
        End If


    End Function


    Private Sub LinkLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkLabel1.Click

        Dim tasaComprasTipoGasto As New ComprasTipoGasto
        tasaComprasTipoGasto.canDecimales = candecimales
        tasaComprasTipoGasto.Codigo = Val(Me.TextBox8.Text)
        tasaComprasTipoGasto.DtDatos = dtTipoGasto

        If TxtMoneda6.Text <> "" Then
            tasaComprasTipoGasto.TotalExentaDebe = TxtMoneda6.Text
            tasaComprasTipoGasto.TotalExentaHaber = TxtMoneda6.Text
        Else
            tasaComprasTipoGasto.TotalExentaDebe = 0
            tasaComprasTipoGasto.TotalExentaHaber = 0
        End If

        If TxtMoneda9.Text <> "" Then
            tasaComprasTipoGasto.TotalGravadaDebe = TxtMoneda9.Text
        Else
            tasaComprasTipoGasto.TotalGravadaDebe = 0
        End If

        If TxtMoneda8.Text <> "" And TxtMoneda9.Text <> "" Then
            tasaComprasTipoGasto.TotalGravadaHaber = CDec(TxtMoneda9.Text) + CDec(TxtMoneda8.Text)
        Else
            tasaComprasTipoGasto.TotalGravadaHaber = 0
        End If

        If Me.cmdGrabar.Enabled = True Then
            tasaComprasTipoGasto.modificar = 1
            If tasaComprasTipoGasto.ShowDialog = Windows.Forms.DialogResult.OK Then
                dtTipoGasto = tasaComprasTipoGasto.dtDetalle
            End If
            tasaComprasTipoGasto.Dispose()
            Me.cmdGrabar.Focus()
        Else
            tasaComprasTipoGasto.modificar = 0
            tasaComprasTipoGasto.ShowDialog()
            tasaComprasTipoGasto.Dispose()
            Me.cmdNuevo.Focus()
        End If

    End Sub

    Private Sub TextBox7_KeyDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
            Case Keys.Down
                TextBox3.Focus()
        End Select
    End Sub

    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        Dim key As Object
        key = "0123456789" & Chr(8) + Chr(13) + Chr(32)
        If InStr(key, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                TextBox3.Focus()
            End If
        End If
        If tecla = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda9_Validated1(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda9.Validated
        AcumuladoFacturaContado()
    End Sub


    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        If Me.cmdGrabar.Enabled = True Then
            nrotimbrado = sentFuncion.Descripcion_Tabla("RTRIM(NROTIMBRADO)", "PROVEEDOR", "NUMPROVEEDOR", Me.TextBox2.Text, EmpCodigo)
            If nrotimbrado = TextBox7.Text And TextBox7.Text <> "0" Then
                validez = sentFuncion.Descripcion_Tabla("convert(varchar(10),(VALIDEZ),103)", "PROVEEDOR", "NUMPROVEEDOR", Me.TextBox2.Text, EmpCodigo)
                If TextBox7.Text.Length < 8 Then
                    Mensaje("EL nro de Timbrado debe poseer como minimo 8 dígitos, favor verificar ", WinPopup1)
                    TextBox7.Focus()
                Else

                End If
            Else
                MsgBox("El NRO DE TIMBRADO ingresado no se encuentra registrado en el maestro de PROVEEDORES, " + Chr(13) + Chr(10) + " favor verificar la fecha de validez del mismo", MsgBoxStyle.Information, "ATENCIÓN")
            End If
        Else

        End If
    End Sub


    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked

    End Sub


    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub TextBox7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged

    End Sub


    Private Sub Fecha1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha1.TextChanged

    End Sub

    Private Sub TextBox12_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox12.TextChanged

    End Sub

    Private Sub TextBox14_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox14.TextChanged

    End Sub


    Private Sub TextBox14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox14.KeyPress

        If (Asc(e.KeyChar) = 13) Then TextBox16.Focus()
        If (Asc(e.KeyChar) = 42) Then
            Dim ds As New DataSet
            Buscar_Tabla("TIPOGASTODET", "DESTIPOGASTODET", "CODTIPOGASTODET", "NUMTIPOGASTODET", "Buscar...", "", "", "", "", "", "", "", "", "", "", "", "", "", "")
            TextBox14.DataBindings.Clear()
            ds.Dispose()
            ds.Clear()
            ds = sentFuncion.DsRecorrerTabla("NUMTIPOGASTODET", "TIPOGASTODET", "CODTIPOGASTODET", Val(Campo_clave_tablas), EmpCodigo)
            TextBox14.Tag = Campo_clave_tablas
            TextBox14.DataBindings.Add(New System.Windows.Forms.Binding("Text", ds, "Table.NUMCODIGO"))
            Label36.Text = sentFuncion.Descripcion_Tabla("DESTIPOGASTODET", "TIPOGASTODET", "CODTIPOGASTODET", TextBox14.Tag, EmpCodigo)
            If Label36.Text = "0" Then
                Label36.Text = ""
            End If
            e.Handled = True
        End If
        If (Asc(e.KeyChar) = 0) Then
            e.Handled = True
        End If

    End Sub

    Private Sub TxtConta2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtConta2.TextChanged

    End Sub

    Private Sub TextBox14_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox14.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox12.Focus()
            Case Keys.Down
                TextBox16.Focus()
        End Select
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub


    Private Sub TextBox14_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox14.Validated
        Rem AGREGADO 04-09-2006
        If Me.cmdGrabar.Enabled = True Then
            Me.TextBox14.Text = Me.TextBox14.Text.ToUpper
            Me.Label36.Text = ""
            sentFuncion.Validar_Tabla("CODTIPOGASTODET", "TIPOGASTODET", "NUMTIPOGASTODET", TextBox1.Text, EmpCodigo)
            TextBox14.Tag = sentFuncion.Validar_Tabla("CODTIPOGASTODET", "TIPOGASTODET", "NUMTIPOGASTODET", TextBox14.Text, EmpCodigo)
            If TextBox14.Tag = 0 Then
                Mensaje("Codigo no existe...Verifique!!!", WinPopup1)
                TextBox14.Focus()
                Exit Sub
            Else
                Label36.Text = sentFuncion.Descripcion_Tabla("DESTIPOGASTODET", "TIPOGASTODET", "NUMTIPOGASTODET", TextBox14.Text, EmpCodigo)
            End If
        End If
    End Sub


    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub TxtMoneda5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda5.TextChanged

    End Sub

    Private Sub TextBox16_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox16.TextChanged

    End Sub

    Private Sub TextBox16_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox16.Validated
        If Me.cmdGrabar.Enabled = True Then
            Me.TextBox16.Text = Me.TextBox16.Text.ToUpper
            Me.TextBox16.Tag = sentFuncion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", Me.TextBox16.Text, EmpCodigo)
            If Me.TextBox16.Tag = 0 Then
                Mensaje("Codigo no existe...Verifique!!!", WinPopup1)
                Me.TextBox16.Focus()
                Exit Sub

            Else
                Me.Label41.Text = ""
                Me.Label41.Text = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", Me.TextBox16.Text, EmpCodigo)
                If Me.Label41.Text.Trim = "0" Then
                    Me.Label41.Text = ""
                End If
                Exit Sub

            End If
        Else
            Exit Sub
        End If
    End Sub

    Private Sub TextBox16_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox16.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox14.Focus()
            Case Keys.Down
                TextBox4.Focus()
        End Select
    End Sub


End Class
