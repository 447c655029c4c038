Imports System.Math

' The methods ComprobanteReten calls that no piece of it held, as ComprobanteRetenTotal (the form it was cloned from) has them.
Partial Public Class ComprobanteReten
    Inherits System.Windows.Forms.Form

    Private Sub Mostrar_datagrid_Pago()
        '*** RESERVADO PARA ESTO***
        Try
            If dtPagoRetenNc.Rows.Count <> 0 Then
                dgPagoRetenNc.DataSource = dsPagoRetenNc.Tables("dtPagoRetenNc")
                Dim c As New DataGridCell(dtPagoRetenNc.Rows.Count - 1, 0)

            Else
                dgPagoRetenNc.TableStyles.Clear()
                dgPagoRetenNc.DataSource = Nothing

            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Carga_Compra must fill dtCompras before the grid is styled and bound.
    ''' </summary>
    Private Sub Cargar()
        'DESDE ORDEN DE PAGO
        Carga_Compra()
        MakeStyleCompra()
        Mostrar_datagrid()
        Limpiar_dgCompras()
    End Sub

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


    Public Sub Carga_Compra()


        condicion = False

        numComprobante = TextBox6.Text

        TipoComprobante = TextBox6.Tag

        'CARGO CODCOMPRA
        CODCOMPRA = TextBox7.Tag

        proveedorcod = TextBox10.Tag


        ' The table is created and added only once, so later calls append rows to the same
        ' dtCompras.
        If dsCompras.Tables.Contains("dtCompras") = False Then

            'ASIGNAMOS CORRECTAMENTE EL DATAREADER 
            drc = sentRetencion.drCompras(CODCOMPRA, TipoComprobante)


            MakeTableCompras()

            dsCompras.Tables.Add(dtCompras)
        Else
            'ASIGNAMOS CORRECTAMENTE EL DATAREADER 
            drc = sentRetencion.drCompras(CODCOMPRA, TipoComprobante)

        End If

        Try


            ' Every row read adds into total_iva, total_base, total_renta and total_venta, which
            ' are never reset here, so they also carry over between calls.
            Do While drc.Read

                CODCOMPRA = drc.Item("CODCOMPRA")
                NUMCOMPRA = drc.Item("NUMCOMPRA")

                Dim fecha As Date

                fecha = drc.Item("FECHACOMPRA")

                FechaCompra = Format(fecha, "dd/MM/yyyy")

                ' TOTALRETEN and TOTALSINIVA use the row's own COTIZACION1, while the rounded
                ' figures below use the rates in TxtMoneda17 and TxtMoneda18.
                If TextBox18.Tag <> drc.Item("CODMONEDA") Then

                    ' E.g. BASEAFECTA 100, COTIZACION1 7000, BASEAFECTA1 50000 gives 650000.
                    TOTALRETEN = (drc.Item("BASEAFECTA") * drc.Item("COTIZACION1")) - drc.Item("BASEAFECTA1")
                    TOTALSINIVA = (drc.Item("TOTALSINIVA") * drc.Item("COTIZACION1")) - drc.Item("TOTALSINIVA1")

                Else

                    TOTALRETEN = drc.Item("BASEAFECTA") - drc.Item("BASEAFECTA1")
                    TOTALSINIVA = drc.Item("TOTALSINIVA") - drc.Item("TOTALSINIVA1")

                End If

                Dim col1 As Decimal

                'SUMATORIO ACTUAL DE COMPRAS
                Dim tot1 As Decimal

                '/// TOTAL IVA ///
                TxtMoneda12.Text = 0
                col1 = 0

                If TextBox18.Tag <> drc.Item("CODMONEDA") Then

                    ' E.g. TOTALIVA 100, TxtMoneda17 7000, TxtMoneda18 1 gives 700000, rounded to
                    ' candecimales.
                    col1 = Round(((drc.Item("TOTALIVA") * TxtMoneda17.Text) / TxtMoneda18.Text), candecimales)

                Else

                    col1 = Round(drc.Item("TOTALIVA") - drc.Item("TOTALIVA1"), candecimales)

                End If

                '//////////////// T O T A L   I V A ////////////////////////

                tot1 = total_iva

                ' The running totals are shown only when condicion_guardar_iva = 1, but they
                ' always accumulate.
                If condicion_guardar_iva = 1 Then

                    TxtMoneda4.Text = tot1 + col1

                End If

                total_iva = tot1 + col1


                '///////////RESTAR IVA/////////////////
                TxtMoneda14.Text = 0
                tot1 = 0

                If TextBox18.Tag <> drc.Item("CODMONEDA") Then

                    tot1 = Round((((drc.Item("TOTALIVA") * TxtMoneda17.Text) / TxtMoneda18.Text) - ((drc.Item("TOTALIVA1") * TxtMoneda17.Text) / TxtMoneda18.Text)), candecimales)
                Else

                    tot1 = Round(drc.Item("TOTALIVA") - drc.Item("TOTALIVA1"), candecimales)

                End If

                TxtMoneda14.Text = tot1

                ' TextoSQL is applied only when the text holds no comma.
                If Global.Funcion.Cadenas.CountOccurrences(TxtMoneda14.Text, ",") = 0 Then
                    TxtMoneda14.TextoSQL(TxtMoneda14.Text)
                End If


                ''/// TOTAL BASEFECTA RENTA ///
                TxtMoneda12.Text = 0
                tot1 = 0
                col1 = 0

                If TextBox18.Tag <> drc.Item("CODMONEDA") Then

                    col1 = Round((((drc.Item("BASEAFECTA") * TxtMoneda17.Text) / TxtMoneda18.Text) - ((drc.Item("BASEAFECTA1") * TxtMoneda17.Text) / TxtMoneda18.Text)), candecimales)
                Else

                    col1 = Round(drc.Item("BASEAFECTA") - drc.Item("BASEAFECTA1"), candecimales)

                End If

                '//////////////// T O T A L  BASEFECTA RENTA ////////////////////////

                tot1 = total_base
                If condicion_guardar_iva = 1 Then

                    TxtMoneda3.Text = tot1 + col1

                End If

                total_base = tot1 + col1

                TxtMoneda12.Text = 0
                tot1 = 0


                If TextBox18.Tag <> drc.Item("CODMONEDA") Then

                    tot1 = Round((((drc.Item("BASEAFECTA") * TxtMoneda17.Text) / TxtMoneda18.Text) - ((drc.Item("BASEAFECTA1") * TxtMoneda17.Text) / TxtMoneda18.Text)), candecimales)

                Else

                    tot1 = Round(drc.Item("BASEAFECTA") - drc.Item("BASEAFECTA1"), candecimales)

                End If

                TxtMoneda12.Text = tot1

                ' BASEAFECTA takes this row's rounded base back from the text box, so it goes
                ' through a text conversion.
                BASEAFECTA = TxtMoneda12.Text

                tot1 = 0
                col1 = 0

                ''/// TOTAL RENTA ///
                tot1 = total_renta

                If TextBox18.Tag <> drc.Item("CODMONEDA") Then

                    col1 = Round(((drc.Item("TOTALSINIVA") * TxtMoneda17.Text) / TxtMoneda18.Text) - ((drc.Item("TOTALSINIVA1") * TxtMoneda17.Text) / TxtMoneda18.Text), candecimales)

                Else

                    col1 = Round(drc.Item("TOTALSINIVA") - drc.Item("TOTALSINIVA1"), candecimales)

                End If


                total_renta = tot1 + col1

                TxtMoneda24.Text = 0
                tot1 = 0

                ' col1 is already rounded to candecimales, so this leaves it unchanged.
                tot1 = Math.Round(col1, candecimales)

                TxtMoneda24.Text = tot1
                TxtMoneda24.TextoSQL(TxtMoneda24.Text)

                TxtMoneda12.Text = 0
                tot1 = 0
                col1 = 0

                ''/// TOTAL VENTA ///
                tot1 = total_venta

                If TextBox18.Tag <> drc.Item("CODMONEDA") Then

                    ' The sale amount is TOTALCOMPRA minus TOTALCOMPROBANTE, each converted before
                    ' the subtraction.
                    col1 = Round(((drc.Item("TOTALCOMPRA") * TxtMoneda17.Text) / TxtMoneda18.Text) - ((drc.Item("TOTALCOMPROBANTE") * TxtMoneda17.Text) / TxtMoneda18.Text), candecimales)

                Else

                    col1 = Round(drc.Item("TOTALCOMPRA") - drc.Item("TOTALCOMPROBANTE"), candecimales)

                End If

                '//////////////// T O T A L   V E N T A ////////////////////////

                If condicion_guardar_iva = 1 Then

                    TxtMoneda2.Text = tot1 + col1

                End If

                total_venta = tot1 + col1

                TxtMoneda1.Text = 0
                tot1 = 0

                tot1 = col1

                TxtMoneda1.Text = tot1
                TxtMoneda1.TextoSQL(TxtMoneda1.Text)

                ' After the loop these fields hold the last row's values.
                MonedaCompra = drc.Item("CODMONEDA")
                MONEDACOMPRASTR = sentFuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", MonedaCompra, Principal.EmpCodigo)
                Cot1Compra = drc.Item("COTIZACION1")
                Cot2Compra = drc.Item("COTIZACION2")

                ' Runs once per row and must come after all of that row's fields are set.
                MakeDatasetcompras()

            Loop

        Finally
            ' Closes the reader even if a row fails. The call that opens it is outside this Try.
            drc.Close()

        End Try


    End Sub

    Private Sub Mostrar_datagrid()
        '*** RESERVADO PARA ESTO***
        Try
            ' An empty table unbinds the grid and drops its styles.
            If dtCompras.Rows.Count <> 0 Then
                dgCompras.DataSource = dsCompras.Tables("dtCompras")
                Dim c As New DataGridCell(dtCompras.Rows.Count - 1, 0)

            Else
                dgCompras.TableStyles.Clear()
                dgCompras.DataSource = Nothing

            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try


    End Sub

End Class
