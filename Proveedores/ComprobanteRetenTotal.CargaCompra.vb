' Lets the user pick one of a provider's purchases for a withholding voucher and loads that
' purchase's pending amounts into the form. The '*' key in the voucher-type box opens a purchase
' search filtered by the provider's withholding flag, then fills the type box and the purchase
' box. Cargar runs Carga_Compra, which reads the purchase through sentRetencion, converts and nets
' each amount, and adds it to running totals kept in shared fields. Each row then goes to
' MakeDatasetcompras before the grid is styled and bound. TextBox10.Tag, TextBox18.Tag,
' TxtMoneda17 and TxtMoneda18 are read during the search and the load.
Imports Proveedores.TextConta
Imports System.Data.SqlClient
Imports Proveedores.Funcion
Imports System.Windows.Forms
Imports Proveedores.Reportes
Imports System.Math

Partial Public Class ComprobanteRetenTotal
    Inherits System.Windows.Forms.Form


#Region "Validaciones"

    ''' <summary>
    ''' Key filter for the voucher-type box. Characters missing from Principal.StringCadena are
    ''' swallowed, Enter moves focus to the purchase box, and '*' opens the purchase search instead
    ''' of being typed.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim Resp As String

        'PARA VALIDAR QUE EL VALOR DEL CODIGO NO INGRESE CARACTER POR CARACTER
        If InStr(Principal.StringCadena, Chr(KeyAscii)) = 0 Then

            KeyAscii = 0

        Else
            If KeyAscii = 13 Then
                TextBox7.Focus()
            End If

            ' '*' is zeroed so it is never typed. Resp is the provider's marcaretencion flag, and
            ' CDbl needs it to be numeric.
            If KeyAscii = 42 Then
                KeyAscii = 0
                Resp = sentFuncion.Descripcion_Tabla("marcaretencion", "proveedor", "codproveedor", TextBox10.Tag, Principal.EmpCodigo)


                ' With flag 1, a purchase stays selectable until it has three PAGORETENFACTURA
                ' rows, so counts 0, 1 or 2 pass. Otherwise only purchases with no row there are
                ' listed. Both lists are limited to the provider in TextBox10.Tag and joined to
                ' their payment order, whose number is shown as an extra column.
                If CDbl(Resp) = 1 Then


                    MdBuscador.Buscar_Tabla("COMPRAS C INNER JOIN ORDENPAGO OP ON C.CODCOMPRA = OP.CODCOMPRA INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE ",
                                 "CONVERT(VARCHAR(10),FECHACOMPRA,103) + ' ' + RTRIM(TC.DESCOMPROBANTE)",
                                 "C.CODCOMPRA", "C.NUMCOMPRA", "Buscar Compras",
                                 "C.CODPROVEEDOR =" & Val(TextBox10.Tag) & " AND " &
                                 "(SELECT COUNT(CODCOMPRA) FROM PAGORETENFACTURA WHERE CODCOMPRA = C.CODCOMPRA)< 3  AND " &
                                 "C.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(20), OP.NROORDEN)", "Orden de Pago",
                                 "", "", "", "", "", "", "", "", "")

                Else



                    MdBuscador.Buscar_Tabla("COMPRAS C INNER JOIN ORDENPAGO OP ON C.CODCOMPRA = OP.CODCOMPRA INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE ",
                               "CONVERT(VARCHAR(10),FECHACOMPRA,103) + ' ' + RTRIM(TC.DESCOMPROBANTE)",
                               "C.CODCOMPRA", "C.NUMCOMPRA", "Buscar Compras",
                               "C.CODPROVEEDOR =" & Val(TextBox10.Tag) & " AND " &
                               "C.CODCOMPRA NOT IN(SELECT CODCOMPRA FROM PAGORETENFACTURA)  AND " &
                               "C.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(20), OP.NROORDEN)", "Orden de Pago",
                               "", "", "", "", "", "", "", "", "")

                End If

                ' Campo_clave_tablas holds the chosen CODCOMPRA, or 0 when no choice was made.
                If CDbl(MdBuscador.Campo_clave_tablas) = 0 Then
                    'NO CONFIRMO LA OPERACION DE BUSQUEDA Y MUESTRO EL FORMULARIO CON LOS ULTIMOS DATOS CARGADOS
                    TextBox6.Tag = 0
                    TextBox7.Text = ""

                Else
                    'RECUPERAMOS LOS DATOS ELEGIDOS POR EL USUARIO EN EL FORMULARIO BUSQUEDA_TABLAS
                    TextBox6.Tag = MdBuscador.Campo_clave_tablas

                    ' The type box gets the purchase's CODCOMPROBANTE as Tag and that type's
                    ' NUMTIPOCOMPRO as text, so the Validated handler checks the code that belongs
                    ' to the purchase.
                    TextBox6.Tag = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "COMPRAS", "CODCOMPRA", MdBuscador.Campo_clave_tablas, CLng(Principal.EmpCodigo))
                    TextBox6.Text = sentFuncion.Descripcion_Tabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", TextBox6.Tag, Principal.EmpCodigo)



                    ' The purchase box keeps CODCOMPRA in Tag, which Carga_Compra later reads, and
                    ' shows NUMCOMPRA.
                    TextBox7.Tag = sentFuncion.Validar_Tabla("CODCOMPRA", "COMPRAS", "CODCOMPRA", MdBuscador.Campo_clave_tablas, CLng(Principal.EmpCodigo))
                    TextBox7.Text = sentFuncion.Descripcion_Tabla("NUMCOMPRA", "COMPRAS", "CODCOMPRA", TextBox7.Tag, Principal.EmpCodigo)

                    TextBox7.Focus()

                End If


            End If

        End If

        ' Setting Handled stops a zeroed key, either a rejected character or '*', from reaching
        ' the box.
        If KeyAscii = 0 Then
            e.Handled = True

        End If


    End Sub

    ''' <summary>
    ''' Runs after focus leaves the box. The shared routine checks the code against TIPOCOMPROBANTE
    ''' for the company, with cmdGrabar and Label11 passed along, and its result is shown through
    ''' Mensaje.
    ''' </summary>
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated

        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox6, Label11, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", CLng(Principal.EmpCodigo)))


    End Sub


#End Region

#Region "Rutinas"

    ''' <summary>
    ''' Carga_Compra must fill dtCompras before MakeStyleCompra and Mostrar_datagrid style and bind
    ''' it; Limpiar_dgCompras runs last.
    ''' </summary>
    Private Sub Cargar()
        'DESDE ORDEN DE PAGO
        Carga_Compra()
        MakeStyleCompra()
        Mostrar_datagrid()
        Limpiar_dgCompras()
    End Sub

#End Region

#Region ".. MANEJO DE DECIMALES .."
    ''' <summary>
    ''' Sets cantidaddecimal from the currency in TextBox18.Tag. A currency with DECIMALES 0 gets 0
    ''' decimals; any other value uses Principal.CANDECIMALESIMPORTE, so DECIMALES 2 with
    ''' CANDECIMALESIMPORTE 3 gives 3.
    ''' </summary>
    Private Sub monedadecimal()
        'OBTENER CANTIDAD DE DECIMALES SEGUN MONEDA
        cantdecimal = CInt(sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox18.Tag, Principal.EmpCodigo))

        If cantdecimal = 0 Then
            cantidaddecimal = 0

        Else
            cantidaddecimal = CInt(Principal.CANDECIMALESIMPORTE)

        End If
    End Sub
#End Region

#Region "DATASET"


#Region "COMPRA"


    ''' <summary>
    ''' Builds a quoted, comma-separated list of the CODCOMPRA values in dtCompras, with no comma
    ''' after the last. For example, codes 5 and 8 give '5 ', '8 ' followed by a space, and an empty
    ''' table gives an empty string. TextBox8 holds each code in turn and ends showing the last one.
    ''' On error the message is shown and the partial list is returned.
    ''' </summary>
    Public Function ComprasText() As String
        '*** RESERVADO PARA ESTO***
        CompraTexto = ""
        Dim i As Integer = 0
        Dim cod As Integer
        Try
            cod = dtCompras.Rows.Count
            For i = 1 To cod

                If i = cod Then
                    TextBox8.Text = dtCompras.Rows(i - 1).Item("CODCOMPRA")
                    CompraTexto = CompraTexto & "'" & TextBox8.Text & " ' "

                Else
                    TextBox8.Text = dtCompras.Rows(i - 1).Item("CODCOMPRA")
                    CompraTexto = CompraTexto & "'" & TextBox8.Text & " ', "

                End If

            Next

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Return CompraTexto

    End Function


    ''' <summary>
    ''' Binds dgCompras to the dtCompras table when it has rows. With none, the grid's styles are
    ''' removed and it is unbound so no earlier rows stay visible.
    ''' </summary>
    Private Sub Mostrar_datagrid()
        '*** RESERVADO PARA ESTO***
        Try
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

    ''' <summary>
    ''' Same as Mostrar_datagrid, for dgPagoRetenNc and its dtPagoRetenNc table.
    ''' </summary>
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
#End Region
#End Region

#Region "Busqueda Tablas"

#Region "Carga_Compra"

    ''' <summary>
    ''' Reads the purchase in TextBox7.Tag with the voucher type in TextBox6.Tag. For each reader
    ''' row it computes pending amounts, each column minus its '1' counterpart, in the form
    ''' currency, and adds them to total_iva, total_base, total_renta and total_venta. It also sets
    ''' the row's text boxes and shared fields. Those totals are not reset here, so a later call
    ''' adds on top of earlier sums.
    ''' </summary>
    Public Sub Carga_Compra()


        condicion = False

        numComprobante = TextBox6.Text

        TipoComprobante = TextBox6.Tag

        'CARGO CODCOMPRA
        CODCOMPRA = TextBox7.Tag

        proveedorcod = TextBox10.Tag


        ' dtCompras is built and added to dsCompras only the first time; later calls reuse it,
        ' because adding a second table with the same name to a DataSet throws.
        If dsCompras.Tables.Contains("dtCompras") = False Then

            'ASIGNAMOS CORRECTAMENTE EL DATAREADER 
            drc = sentRetencion.drComprastotal(CODCOMPRA, TipoComprobante)


            MakeTableCompras()

            dsCompras.Tables.Add(dtCompras)
        Else
            'ASIGNAMOS CORRECTAMENTE EL DATAREADER 
            drc = sentRetencion.drComprastotal(CODCOMPRA, TipoComprobante)

        End If

        ' The Finally block closes the reader even when a row throws, so it is not left open.
        Try


            Do While drc.Read

                CODCOMPRA = drc.Item("CODCOMPRA")
                NUMCOMPRA = drc.Item("NUMCOMPRA")

                Dim fecha As Date

                fecha = drc.Item("FECHACOMPRA")

                FechaCompra = Format(fecha, "dd/MM/yyyy")

                ' When the purchase currency differs from TextBox18.Tag, the first amount is
                ' multiplied by COTIZACION1 before the second is subtracted. For example,
                ' BASEAFECTA 100, COTIZACION1 7000 and BASEAFECTA1 500 give 699500.
                If TextBox18.Tag <> drc.Item("CODMONEDA") Then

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

                    ' E.g. TOTALIVA 100 less TOTALIVA1 10, TxtMoneda17 7000, TxtMoneda18 1 gives
                    ' 630000, rounded to candecimales.
                    col1 = Round((((drc.Item("TOTALIVA") * TxtMoneda17.Text) / TxtMoneda18.Text) - ((drc.Item("TOTALIVA1") * TxtMoneda17.Text) / TxtMoneda18.Text)), candecimales)

                Else

                    ' Same currency means no conversion, e.g. TOTALIVA 50 and TOTALIVA1 20 give
                    ' 30.
                    col1 = Round(drc.Item("TOTALIVA") - drc.Item("TOTALIVA1"), candecimales)

                End If

                '//////////////// T O T A L   I V A ////////////////////////

                tot1 = total_iva

                ' The running IVA total is shown in TxtMoneda4 only when condicion_guardar_iva is
                ' 1, but total_iva is updated either way, e.g. 100 plus a row's 30 gives 130.
                If condicion_guardar_iva = 1 Then

                    TxtMoneda4.Text = tot1 + col1

                End If

                total_iva = tot1 + col1


                '///////////RESTAR IVA/////////////////
                TxtMoneda14.Text = 0
                tot1 = 0

                If TextBox18.Tag <> drc.Item("CODMONEDA") Then

                    ' The row's own pending IVA, computed as above, goes to TxtMoneda14.
                    tot1 = Round((((drc.Item("TOTALIVA") * TxtMoneda17.Text) / TxtMoneda18.Text) - ((drc.Item("TOTALIVA1") * TxtMoneda17.Text) / TxtMoneda18.Text)), candecimales)
                Else

                    tot1 = Round(drc.Item("TOTALIVA") - drc.Item("TOTALIVA1"), candecimales)

                End If

                TxtMoneda14.Text = tot1

                ' TextoSQL is applied only when the text contains no comma.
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
                ' Same pattern for the taxable base. The running total goes to total_base and
                ' TxtMoneda3, and the row's own value goes to TxtMoneda12 and then BASEAFECTA.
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

                BASEAFECTA = TxtMoneda12.Text

                tot1 = 0
                col1 = 0

                ''/// TOTAL RENTA ///
                tot1 = total_renta

                ' Pending amount before IVA, converted through TxtMoneda17 and TxtMoneda18 when
                ' currencies differ. It is added to total_renta and shown for the row in
                ' TxtMoneda24.
                If TextBox18.Tag <> drc.Item("CODMONEDA") Then

                    col1 = Round(((drc.Item("TOTALSINIVA") * TxtMoneda17.Text) / TxtMoneda18.Text) - ((drc.Item("TOTALSINIVA1") * TxtMoneda17.Text) / TxtMoneda18.Text), candecimales)

                Else

                    col1 = Round(drc.Item("TOTALSINIVA") - drc.Item("TOTALSINIVA1"), candecimales)

                End If


                total_renta = tot1 + col1

                TxtMoneda24.Text = 0
                tot1 = 0

                tot1 = Math.Round(col1, candecimales)

                TxtMoneda24.Text = tot1
                TxtMoneda24.TextoSQL(TxtMoneda24.Text)

                TxtMoneda12.Text = 0
                tot1 = 0
                col1 = 0

                ''/// TOTAL VENTA ///
                tot1 = total_venta

                If TextBox18.Tag <> drc.Item("CODMONEDA") Then

                    ' Pending sale amount is TOTALCOMPRA less TOTALCOMPROBANTE. For example, 200
                    ' less 50 with TxtMoneda17 7000 and TxtMoneda18 1 gives 1050000.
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

                ' The purchase currency, its NUMMONEDA, both quotes and the exempt total are
                ' stored for the current row.
                MonedaCompra = drc.Item("CODMONEDA")
                MONEDACOMPRASTR = sentFuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", MonedaCompra, Principal.EmpCodigo)
                Cot1Compra = drc.Item("COTIZACION1")
                Cot2Compra = drc.Item("COTIZACION2")
                EXENTA = drc.Item("TOTALEXENTA")

                ' Runs once per reader row, after every shared field and text box for that row is
                ' set.
                MakeDatasetcompras()

            Loop

        Finally
            drc.Close()

        End Try


    End Sub

#End Region



#End Region

End Class
