' Manages the supplier and purchase-line part of a withholding voucher form. Supplier fields come
' from a typed code or from an asterisk search, and the default currency, its exchange rate and
' the default withholding percentage are bound from lookup tables. Purchase lines live in
' dtCompras; a click loads one into the entry fields, and a deletion subtracts it from the footer
' totals (TxtMoneda2 total, TxtMoneda3 base, TxtMoneda4 VAT, TxtMoneda5 withholding) and drops its
' payment rows. The methods share Linea (1-based grid position), codcompra_pago, PORCENTAJE and
' calculo. PORCENTAJE must be set before imp_factura runs, and TextBox18.Tag and TextBox11 must
' hold a currency and a date before MonedaCotizacion.
Imports BD.Tablas
Imports BD.Funciones
Imports System.Math
Imports TextConta.CLFuncionesGenerales

Partial Public Class ComprobanteRetenTotal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only in new-record mode ("&amp;Grabar"). The typed supplier number is upper-cased
    ''' before lookup, and the result kept in Tag is the supplier key, where 0 means no match. A
    ''' miss clears the box and refocuses it; a hit fills name, RUC and address by NUMPROVEEDOR.
    ''' </summary>
    Private Sub TextBox10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Validated
        If cmdGrabar.Enabled Then
            If cmdGrabar.Text = "&Grabar" Then
                TextBox10.Text = TextBox10.Text.ToUpper
                TextBox10.Tag = sentFuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox10.Text, EmpCodigo)
                If TextBox10.Tag = 0 Then
                    Mensaje("Codigo no existe...Verifique!!!")
                    TextBox10.Text = ""
                    TextBox10.Focus()
                Else
                    TextBox1.Text = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)+', '+RTRIM(NOMBRE)", "PROVEEDOR", "NUMPROVEEDOR", TextBox10.Text, EmpCodigo)
                    TextBox2.Text = sentFuncion.Descripcion_Tabla("RUC", "PROVEEDOR", "NUMPROVEEDOR", TextBox10.Text, EmpCodigo)
                    TextBox3.Text = sentFuncion.Descripcion_Tabla("DIRECCION", "PROVEEDOR", "NUMPROVEEDOR", TextBox10.Text, EmpCodigo)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Enter (13) moves to TextBox2. Asterisk (42) opens the supplier search, and KeyAscii is then
    ''' zeroed so the asterisk is swallowed and not typed into the box.
    ''' </summary>
    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))


        If KeyAscii = 13 Then
            TextBox2.Focus()
        End If

        If KeyAscii = 42 Then
            Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+ ' '+ RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "RUC", "Ruc", "", "", "", "", "", "", "", "", "")
            ' Campo_clave_tablas holds the key chosen in the search; 0 means nothing was picked,
            ' so the supplier fields are emptied.
            If Campo_clave_tablas = 0 Then
                TextBox10.Tag = 0
                TextBox1.Text = ""
                TextBox2.Text = ""
                TextBox3.Text = ""
            Else
                TextBox10.Tag = Campo_clave_tablas
                ' After a search the lookup goes by CODPROVEEDOR, the internal key, and TextBox10
                ' is refilled with the matching supplier number.
                TextBox10.Text = sentFuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
                TextBox1.Text = sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+'  '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
                TextBox2.Text = sentFuncion.Descripcion_Tabla("RUC", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
                TextBox3.Text = sentFuncion.Descripcion_Tabla("DIRECCION", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Warns and keeps focus on TextBox11 while its text does not parse as a date.
    ''' </summary>
    Private Sub TextBox11_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        If IsDate(TextBox11.Text) = False Then
            Mensaje("Fecha no valida..Verifique!!!")
            TextBox11.Focus()
        End If
    End Sub


#Region "Comprobante de Compra"
    ''' <summary>
    ''' Resets the entry fields for one purchase line. Numeric boxes go back to 0, while TxtMoneda14
    ''' (VAT) and the text boxes become empty.
    ''' </summary>
    Private Sub Limpiar_dgCompras()
        TextBox6.Text = ""
        TextBox7.Text = ""
        TextBox12.Text = ""
        TxtMoneda11.Text = 0
        TxtMoneda23.Text = 0
        TxtMoneda1.Text = 0
        TxtMoneda19.Text = 0
        TxtMoneda20.Text = 0
        TxtMoneda21.Text = 0
        TxtMoneda15.Text = 0
        TxtMoneda26.Text = 0
        TxtMoneda14.Text = ""
        TextBox15.Text = ""
    End Sub
    ''' <summary>
    ''' Active in new mode or in "&amp;Grabar Mod." mode. Column 0 of the clicked row holds the line
    ''' number stored in Linea. A click outside any row, or any other exception, is swallowed and
    ''' changes nothing.
    ''' </summary>
    Private Sub dgCompras_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgCompras.MouseUp
        If cmdGrabar.Enabled Or cmdGrabar.Text = "&Grabar Mod." Then
            Try
                Dim grilla As DataGrid = CType(sender, DataGrid)
                Dim hti As DataGrid.HitTestInfo = grilla.HitTest(e.X, e.Y)
                Linea = dgCompras.Item(hti.Row, 0)
                dgCompras.Select(hti.Row)
                cargarlinea()
                Exit Try
            Catch ex As Exception
                Exit Try
            Finally
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Linea is 1-based, so row Linea - 1 is read; for example, Linea 3 reads row 2. codcompra_pago
    ''' keeps the purchase key, and EliminarCompra uses it later to find the related payment rows.
    ''' </summary>
    Private Sub cargarlinea()
        Limpiar_dgCompras()

        codcompra_pago = dtCompras.Rows(Linea - 1).Item("Codcompra")
        TextBox6.Text = dtCompras.Rows(Linea - 1).Item("TipoComprobante")
        TextBox7.Text = dtCompras.Rows(Linea - 1).Item("NumCompra")
        TextBox12.Text = dtCompras.Rows(Linea - 1).Item("Fechacompra")
        TextBox15.Text = dtCompras.Rows(Linea - 1).Item("Compra")

        TxtMoneda1.Text = dtCompras.Rows(Linea - 1).Item("TotalCompra")
        TxtMoneda19.Text = dtCompras.Rows(Linea - 1).Item("MonedaCompra")
        TxtMoneda20.Text = dtCompras.Rows(Linea - 1).Item("Cot1Compra")
        TxtMoneda21.Text = dtCompras.Rows(Linea - 1).Item("Cot2Compra")
        TxtMoneda14.Text = dtCompras.Rows(Linea - 1).Item("TotalIva")
        TxtMoneda11.Text = dtCompras.Rows(Linea - 1).Item("RetenCompra")

    End Sub

    ''' <summary>
    ''' Removes the selected purchase line after a Yes in frmMensaje. It exits when Linea is 0 or
    ''' the table is empty.
    ''' </summary>
    Private Sub EliminarCompra()

        Dim TotalCompra As Decimal
        Dim NumCompra As Integer
        Dim index As Integer
        Dim dt As Data.DataSet
        Dim mframe As frmMensaje
        Dim res As System.Windows.Forms.DialogResult
        Dim primero As Integer
        Dim valor_actualizado As Decimal

        If dtCompras.Rows.Count = 0 Then
            Mensaje("No existen datos a eliminar..verifique!!")
            TextBox6.Focus()
        Else
            If Linea = 0 Then Exit Sub

            mframe = New frmMensaje

            Dim TipoComprobante As String = dtCompras.Rows(Linea - 1).Item("TipoComprobante")
            NumCompra = CInt(dtCompras.Rows(Linea - 1).Item("NumCompra"))
            mframe.lblMensaje.Text = "Desea eliminar la compra " & TipoComprobante & " " & CStr(NumCompra) & " "
            mframe.ShowDialog()
            res = mframe.DialogResult

            If res = DialogResult.Yes Then
                dt = New Data.DataSet
                index = Linea - 1

                'Aqui actualizamos el total factura del pie
                TotalCompra = 0
                TotalCompra = CDec(TxtMoneda2.Text)
                ' Footer totals and the shared running totals are reduced before the row is
                ' deleted, because the amounts are read from that row.
                TxtMoneda2.Text = TotalCompra - dtCompras.Rows(index).Item("TotalCompra")
                total_venta = total_venta - dtCompras.Rows(index).Item("TotalCompra")

                TotalCompra = 0
                TotalCompra = TxtMoneda3.Text

                valor_actualizado = dtCompras.Rows(index).Item("BaseAfecta")
                total_base = total_base - dtCompras.Rows(index).Item("BaseAfecta")

                TxtMoneda3.Text = TotalCompra - valor_actualizado
                TxtMoneda2.TextoSQL(TxtMoneda2.Text)
                TxtMoneda3.TextoSQL(TxtMoneda3.Text)

                'Actualizamos el total iva del pie
                If TxtMoneda4.Text <> 0 Then
                    TotalCompra = 0
                    TotalCompra = TxtMoneda4.Text
                    TxtMoneda4.Text = TotalCompra - dtCompras.Rows(index).Item("TotalIva")
                    total_iva = total_iva - dtCompras.Rows(index).Item("TotalIva")
                    TxtMoneda4.TextoSQL(TxtMoneda4.Text)
                End If

                ' The footer withholding is recomputed from the reduced VAT total. For example,
                ' with TxtMoneda10 at 30 and VAT now 200, PORCENTAJE becomes 0.3 and TxtMoneda5
                ' becomes 60. This happens only when both the percentage and the VAT are nonzero.
                If TxtMoneda10.Text <> 0 Then

                    If TxtMoneda4.Text <> 0 Then
                        TotalCompra = 0
                        TotalCompra = TxtMoneda4.Text
                        PORCENTAJE = CDbl(TxtMoneda10.Text) / 100
                        TxtMoneda5.Text = Round(TotalCompra * PORCENTAJE, candecimales)
                        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
                    End If
                End If


                dtCompras.Rows(index).Delete()

                'Actualizamos el nro consecutivo de la grilla
                primero = 0
                ' Writes index + 1 into Compra for each row left in Rows, so the displayed line
                ' numbers stay consecutive.
                For index = primero To dtCompras.Rows.Count - 1
                    dtCompras.Rows(index).Item("Compra") = index + 1
                Next

                Dim cantd1, j As Integer
                cantd1 = dtPagoRetenNc.Rows.Count - 1
                ' Deletes every payment/withholding row whose Codcompra matches codcompra_pago. j
                ' and the upper bound are decremented after each delete so the next row is checked
                ' at the same index, and the payment grid is redrawn each time.
                For j = 0 To cantd1
                    If j <= cantd1 Then
                        If codcompra_pago = dtPagoRetenNc.Rows(j).Item("Codcompra") Then
                            dtPagoRetenNc.Rows(j).Delete()
                            cantd1 = cantd1 - 1
                            j = j - 1
                            'Tengo que refrescar la matriz
                            MakeStylePagoRetenNc()
                            Mostrar_datagrid_Pago()
                        End If
                    End If
                Next


                ' With no purchase lines left, all footer amounts and the percentage box are reset
                ' to 0.
                If dtCompras.Rows.Count = 0 Then
                    TxtMoneda2.Text = 0
                    TxtMoneda3.Text = 0
                    TxtMoneda4.Text = 0
                    TxtMoneda5.Text = 0
                    TxtMoneda10.Text = 0
                End If

                MakeStyleCompra()
                Limpiar_dgCompras()
                ' Linea is cleared so that a second delete exits until another row is clicked.
                Linea = 0
                TextBox6.Focus()

            End If
            mframe.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Selects all of the box's text before giving it focus.
    ''' </summary>
    Private Sub SeleccionaTexto(ByRef textbox As TextBox)
        textbox.SelectionStart = 0
        textbox.SelectionLength = Len(textbox.Text)
        textbox.Focus()
    End Sub

    Private Sub CmdNuevo1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNuevo1.Click
        Limpiar_dgCompras()
        TextBox6.Focus()
    End Sub

    Private Sub CmdBorrar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBorrar1.Click
        EliminarCompra()
    End Sub
#End Region


#Region "Moneda"
    ''' <summary>
    ''' Builds today's date as a dd/MM/yyyy string, with a two-digit day and month and a four-digit
    ''' year.
    ''' </summary>
    Private Function funFecha() As String

        funFecha = CStr(Format(Now, "dd"))
        funFecha = funFecha & "/" & CStr(Format(Now, "MM"))
        funFecha = funFecha & "/" & CStr(Format(Now, "yyyy"))

    End Function

    ''' <summary>
    ''' Binds TextBox18 to the first row ("Table") of the default-currency query: the currency
    ''' number goes to Text and its code to Tag. MonedaCotizacion reads that Tag, so it runs only
    ''' after both bindings succeed.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try

            Dim dt As New DataSet
            dt = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            TextBox18.DataBindings.Clear()
            TextBox18.DataBindings.Add(New System.Windows.Forms.Binding("Text", dt, "Table.NUMMONEDA"))
            TextBox18.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dt, "Table.CODMONEDA"))


            MonedaCotizacion()
        Catch
        Finally
            If TextBox18.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una")
            End If
        End Try
    End Sub
#End Region

#Region "Tipo Retencion"
    ''' <summary>
    ''' Binds TxtMoneda10 to the default withholding type: PORCENTAJE goes to Text and the type code
    ''' to Tag. The box is emptied first, so a failed query leaves it empty and triggers the
    ''' message.
    ''' </summary>
    Private Sub PorcentajePredeterminado()
        Try

            Dim dt As New DataSet
            TxtMoneda10.Text = ""
            dt = sentFuncion.Predeterminado("CODTIPORETEN", "PORCENTAJE", "DESTIPORETEN", "TIPORETENCION", EmpCodigo, "PRIORIDAD")
            TxtMoneda10.DataBindings.Clear()
            TxtMoneda10.DataBindings.Add(New System.Windows.Forms.Binding("Text", dt, "Table.PORCENTAJE"))
            TxtMoneda10.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dt, "Table.CODTIPORETEN"))


        Catch
        Finally
            If TxtMoneda10.Text = "" Then
                Mensaje("No existe un porcentaje predeterminado, por favor ingrese uno")
            End If
        End Try
    End Sub
#End Region

#Region "Monedas Cotizacion"
    ''' <summary>
    ''' Loads the sale exchange rates for the currency in TextBox18.Tag on the date in TextBox11.
    ''' Cotizacion1Venta goes to TxtMoneda18 and Cotizacion2Venta to TxtMoneda17.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Try
            Dim dt As New DataSet
            If TextBox11.Text = "" Then
                Mensaje("Debe ingresar una fecha..!!!")
                TextBox11.Focus()
                ' Exit Sub still passes through Finally, so the missing-rate warning can follow
                ' the date warning when TxtMoneda18 is empty or zero.
                Exit Sub
            End If
            dt = sentFuncion.Moneda_Cotizacion(EmpCodigo, TextBox18.Tag, TextBox11.Text)

            TxtMoneda17.DataBindings.Clear()
            TxtMoneda18.DataBindings.Clear()

            TxtMoneda18.DataBindings.Add(New System.Windows.Forms.Binding("Text", dt, "Table.Cotizacion1Venta"))
            TxtMoneda18.TextoSQL(TxtMoneda18.Text)
            ' A new rate, not yet applied to the amounts (TxtMoneda18_Validated applies it once).
            TxtMoneda18.Modified = True

            TxtMoneda17.DataBindings.Add(New System.Windows.Forms.Binding("text", dt, "Table.Cotizacion2Venta"))
            TxtMoneda17.TextoSQL(TxtMoneda17.Text)

        Catch
            TxtMoneda17.DataBindings.Clear()
            TxtMoneda18.DataBindings.Clear()
            TxtMoneda17.Text = 0
            TxtMoneda18.Text = 0
        Finally
            If TxtMoneda18.Text = "" OrElse CDbl(TxtMoneda18.Text) = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & TextBox11.Text & " , por favor ingrese una")
            End If
        End Try
    End Sub
#End Region

#Region "Caclulos"
    ''' <summary>
    ''' For each purchase row, sets RetenCompra to TotalIva times PORCENTAJE, rounded to
    ''' candecimales, and accumulates calculo. For example, TotalIva 250 with PORCENTAJE 0.1 gives
    ''' 25. Because calculo adds the already-rounded amounts, it equals the sum of the stored
    ''' RetenCompra values.
    ''' </summary>
    Private Sub imp_factura()
        Dim tam, index As Integer
        Dim calculo_retencion As Decimal

        tam = dtCompras.Rows.Count


        calculo = 0
        For index = 1 To tam
            calculo_retencion = dtCompras.Rows(index - 1).Item("TotalIva") * PORCENTAJE
            calculo_retencion = Round(calculo_retencion * 1, candecimales)

            ' Both branches store the same value. Only when the rate is 1 is TxtMoneda12 also
            ' passed through TextoSQL.
            If CDbl(TxtMoneda18.Text) = 1 Then
                TxtMoneda12.Text = calculo_retencion
                dtCompras.Rows(index - 1).Item("RetenCompra") = TxtMoneda12.Text
                TxtMoneda12.TextoSQL(TxtMoneda12.Text)
            Else
                TxtMoneda12.Text = calculo_retencion
                dtCompras.Rows(index - 1).Item("RetenCompra") = TxtMoneda12.Text
            End If

            calculo = calculo + Round(calculo_retencion, candecimales)
        Next
    End Sub

    ''' <summary>
    ''' Same per-row calculation as imp_factura, but it takes the Renta column and writes
    ''' RetenCompraRenta. calculo is reset and refilled, so whichever of the two runs last sets its
    ''' value.
    ''' </summary>
    Private Sub imp_factura_renta()
        Dim tam, index As Integer
        Dim calculo_retencion As Decimal

        tam = dtCompras.Rows.Count


        calculo = 0
        For index = 1 To tam
            calculo_retencion = dtCompras.Rows(index - 1).Item("Renta") * PORCENTAJE
            calculo_retencion = Round(calculo_retencion * 1, candecimales)

            If CDbl(TxtMoneda18.Text) = 1 Then
                TxtMoneda12.Text = calculo_retencion
                dtCompras.Rows(index - 1).Item("RetenCompraRenta") = TxtMoneda12.Text
                TxtMoneda12.TextoSQL(TxtMoneda12.Text)
            Else
                TxtMoneda12.Text = calculo_retencion
                dtCompras.Rows(index - 1).Item("RetenCompraRenta") = TxtMoneda12.Text
            End If

            calculo = calculo + Round(calculo_retencion, candecimales)
        Next
    End Sub
#End Region



#Region "Retencion"


    ''' <summary>
    ''' Enter moves to TextBox13. Asterisk picks a withholding type and applies its percentage to
    ''' the footer VAT and to every purchase row.
    ''' </summary>
    Private Sub TxtMoneda10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda10.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = 13 Then
            TextBox13.Focus()
        End If
        If KeyAscii = 42 Then
            If KeyAscii = 42 Then
                Buscar_TipoRetencion(TxtMoneda10)
                ' PORCENTAJE is kept as a fraction and ivaporcentaje as the whole percent. For
                ' example, 10 gives 0.1 and 10; with VAT 480, TxtMoneda5 and retencion both become
                ' 48.
                PORCENTAJE = CDbl(TxtMoneda10.Text) / 100
                ivaporcentaje = CDec(TxtMoneda10.Text)

                TOTALRETEN = TxtMoneda4.Text
                TxtMoneda5.Text = Round(CDbl(PORCENTAJE) * CDbl(TOTALRETEN), candecimales)

                'Aqui llamamos a la funcion importes
                retencion = Round(CDbl(PORCENTAJE) * CDbl(TOTALRETEN), candecimales)

                ' Spreads the new percentage over the rows, so it must follow the PORCENTAJE
                ' assignment above.
                imp_factura()
                TxtMoneda5.TextoSQL(TxtMoneda5.Text)
            End If

            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Fills the shared search fields for TIPORETENCION and opens BuscarProducto. On OK, the
    ''' control's Tag gets the chosen type code and its Text that type's PORCENTAJE. On cancel the
    ''' control keeps its previous value, so callers go on with the old percentage.
    ''' </summary>
    Private Sub Buscar_TipoRetencion(ByVal control As TxtMoneda.TxtMoneda)
        Dim cod As Integer
        Dim fn As New Funcion.Funcion

        CodigoBus = "CODTIPORETEN"
        DescripcionBus = "ISNULL(DESTIPORETEN, '')"
        NumCodigoBus = "ISNULL(NUMTIPORETEN, '')"
        NombreTablaBus = "TIPORETENCION"

        'Ventana Buscador
        Dim VentanaBuscador As New BuscarProducto
        VentanaBuscador.Text = "TipoComprobante"
        VentanaBuscador.ShowDialog()

        If VentanaBuscador.DialogResult = DialogResult.OK Then
            Dim res As Parametros

            res = VentanaBuscador.ResultadoBusqueda
            control.Tag = res.CodBuscar
            cod = Val(control.Tag)
            control.Text = sentFuncion.Descripcion_Tabla("PORCENTAJE", "TIPORETENCION", "CODTIPORETEN", CStr(cod), EmpCodigo)
            control.TextoSQL(control.Text)

        End If
        VentanaBuscador.Dispose()
    End Sub

#End Region
    ''' <summary>
    ''' Enter moves to TxtMoneda2. Asterisk picks a withholding type only in new mode; in
    ''' modification mode the percentage already in TxtMoneda9 is used.
    ''' </summary>
    Private Sub TxtMoneda9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TxtMoneda2.Focus()
        End If
        If KeyAscii = 42 Then
            Dim dt As New DataSet
            ' Total_retencion keeps the cents of the product. For example,
            ' 12% of 150.50 is 18.06.
            Dim Total_retencion As Decimal

            If cmdGrabar.Text = "&Grabar" Then
                Buscar_TipoRetencion(TxtMoneda9)
            End If
            ' For example, 10 in TxtMoneda9 and 500 in TxtMoneda8 give 50, and the amount becomes
            ' 450.
            Total_retencion = CDbl(TxtMoneda9.Text) / 100 * CDbl(TxtMoneda8.Text)
            ' At 100% the amount in TxtMoneda8 is left unchanged. The withholding comes off the amount
            ' as typed (Modified) once: an amount already reduced, or not typed, is not reduced again.
            If CDbl(TxtMoneda9.Text) / 100 <> 1 AndAlso Total_retencion <> 0 AndAlso TxtMoneda8.Modified Then
                TxtMoneda8.Text = CDbl(TxtMoneda8.Text) - Total_retencion
                TxtMoneda8.Modified = False
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The arrow keys move between the supplier fields: Right and Down go to TextBox2, Up goes to
    ''' TextBox11.
    ''' </summary>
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

    ''' <summary>
    ''' Arrow navigation among the purchase-line fields: Up goes to the currency box, Down to
    ''' TextBox9, and Right to the next field in the line.
    ''' </summary>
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

    ''' <summary>
    ''' Left and Right step between the voucher type, the number and the date; Up and Down leave the
    ''' line as in TextBox6_KeyDown.
    ''' </summary>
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

    ''' <summary>
    ''' Right moves from the purchase date to the purchase total TxtMoneda1, and Left moves back to
    ''' the number.
    ''' </summary>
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

End Class
