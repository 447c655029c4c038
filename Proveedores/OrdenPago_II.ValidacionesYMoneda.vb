Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports BD.Datos
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class OrdenPago
    Inherits System.Windows.Forms.Form
    Private Sub TextBox17_Validated(sender As Object, e As System.EventArgs) Handles TextBox17.Validated
        Dim A As New Label
        If cmdGrabar.Enabled And cmdGrabar.Text = "&Grabar" Then
            If TextBox17.Text.Trim.Length <> 0 Then
                If sentFuncion.Validar_Tabla("ISNULL(CODPROVEEDOR,0)", "PROVEEDOR", "NUMPROVEEDOR", TextBox17.Text, EmpCodigo) > 0 Then
                    TextBox17.Tag = sentFuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox17.Text.Trim, EmpCodigo)
                    TextBox18.Text = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "PROVEEDOR", "CODPROVEEDOR", Val(TextBox17.Tag), Principal.EmpCodigo)
                Else
                    Principal.Mensaje("No existe Proveedor con este número: " & TextBox17.Text)
                    TextBox17.Text = ""
                    TextBox17.Focus()
                End If
                A.Text = ""
                TextBox19.Text = ""
                TextBox22.Text = ""
                TxtMoneda4.Text = ""
                TxtMoneda8.Text = ""
                Principal.Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox17, A, "CODPROVEEDOR", "PROVEEDOR", "RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "NUMPROVEEDOR", Principal.EmpCodigo))
            Else
                Principal.Mensaje("Ingrese el código de Proveedor.")
                TextBox17.Focus()

            End If
        End If
    End Sub
    Private Sub TextBox19_Validated(sender As Object, e As System.EventArgs) Handles TextBox19.Validated
        Dim A As New Label
        Dim nroCuota As Long
        Dim prueba As Decimal = 0
        Dim ExisteCompro As Long
        Dim Prueba2 As Long
        If TextBox19.Text.Length > 0 Then
            If cmdGrabar.Enabled Then
                Prueba2 = 0
                ExisteCompro = sentFuncion.Validar_Tabla("CODCOMPRA", "COMPRAS", "CODPROVEEDOR = " & Val(TextBox17.Tag) & " AND NUMCOMPRA", TextBox19.Text.Trim, Principal.EmpCodigo)
                If ExisteCompro > 0 Then
                    nroCuota = sentFuncion.Validar_Tabla("ISNULL(OPD.NROORDEN, 0)", "ORDENPAGODETALLE OPD", " OPD.CODCOMPRA = " & CStr(ExisteCompro) & " AND OPD.SALDO = 0 --", CStr(0), Principal.EmpCodigo)
                    If nroCuota = 0 Then
                        TextBox19.Tag = ExisteCompro
                        codMoneda = sentFuncion.Validar_Tabla_Sin_Empresa("M.CODMONEDA", "COMPRAS C INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA", "C.CODEMPRESA = " & Principal.EmpCodigo & " AND C.CODCOMPRA", TextBox19.Tag)
                        If codMoneda <> 0 Then
                            TextBox22.Text = sentFuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", CStr(codMoneda), EmpCodigo)
                        End If
                        TxtMoneda7.Text = sentFuncion.Validar_Tabla_Sin_Empresa("C.MODALIDADPAGO", "COMPRAS C", "C.CODEMPRESA = " & Principal.EmpCodigo & " AND C.CODCOMPRA", TextBox19.Tag)
                        MODALIDAD = sentFuncion.Validar_Tabla_Sin_Empresa("C.MODALIDADPAGO", "COMPRAS C", "C.CODEMPRESA = " & Principal.EmpCodigo & " AND C.CODCOMPRA", TextBox19.Tag)
                        If (TxtMoneda7.Text = "1") Then
                            TxtMoneda7.Text = sentFuncion.Descripcion_Tabla2("MIN(F.NUMEROCUOTA)", "COMPRAS C INNER JOIN FACTURAPAGAR F ON C.CODCOMPRA  = F.CODCOMPRA",
                                                                         "F.CODCOMPRA", CStr(TextBox19.Tag), EmpCodigo)
                        End If
                    Else
                        MODALIDAD = sentFuncion.Validar_Tabla_Sin_Empresa("C.MODALIDADPAGO", "COMPRAS C", "C.CODEMPRESA = " & Principal.EmpCodigo & " AND C.CODCOMPRA", TextBox19.Tag)
                        If MODALIDAD = 0 Then

                            Principal.Mensaje("Comprobante ya está afectado por una OP anterior.")
                            TextBox19.Focus()
                        Else
                            prueba = CDec(sentFuncion.Descripcion_Tabla("MAX(C.TOTALCOMPRA) - SUM(OPD.IMPORTE)", "COMPRAS C left outer join ORDENPAGODETALLE OPD ON C.CODCOMPRA  = OPD.CODCOMPRA", "C.CODCOMPRA",
                                                                      CStr(TextBox19.Tag), EmpCodigo).Replace(".", ","))
                            If prueba <= 0 Then
                                Principal.Mensaje("Comprobante ya está afectado por una OP anterior.")
                                TextBox19.Focus()
                            Else
                                TextBox19.Tag = ExisteCompro
                                codMoneda = sentFuncion.Validar_Tabla_Sin_Empresa("M.CODMONEDA", "COMPRAS C INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA", "C.CODEMPRESA = " & Principal.EmpCodigo & " AND C.CODCOMPRA", TextBox19.Tag)
                                If codMoneda <> 0 Then
                                    TextBox22.Text = sentFuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", CStr(codMoneda), EmpCodigo)
                                End If
                                TxtMoneda7.Text = sentFuncion.Validar_Tabla_Sin_Empresa("C.MODALIDADPAGO", "COMPRAS C", "C.CODEMPRESA = " & Principal.EmpCodigo & " AND C.CODCOMPRA", TextBox19.Tag)
                                MODALIDAD = sentFuncion.Validar_Tabla_Sin_Empresa("C.MODALIDADPAGO", "COMPRAS C", "C.CODEMPRESA = " & Principal.EmpCodigo & " AND C.CODCOMPRA", TextBox19.Tag)
                                If (TxtMoneda7.Text = "1") Then
                                    TxtMoneda7.Text = sentFuncion.Descripcion_Tabla2("MIN(F.NUMEROCUOTA)", "COMPRAS C INNER JOIN FACTURAPAGAR F ON C.CODCOMPRA  = F.CODCOMPRA",
                                                                                 "F.CODCOMPRA", CStr(TextBox19.Tag), EmpCodigo)
                                End If
                            End If
                        End If
                    End If
                Else
                    Principal.Mensaje("Comprobante no existe")
                    TextBox19.Focus()
                End If
            End If
        Else
            Principal.Mensaje("Ingrese número de Comprobante.")
        End If
    End Sub
    Private Sub TextBox22_Validated(sender As Object, e As System.EventArgs) Handles TextBox22.Validated
        Dim prueba As Long
        Dim cuota As Long
        If codMoneda <> 0 Then
            decimalMonedaCompra()
            TextBox22.Tag = codMoneda
            If MODALIDAD = 0 Then
                If TextBox22.Tag = 1 Then
                    TxtMoneda4.Text = sentFuncion.Descripcion_Tabla("TOTALCOMPRA", "COMPRAS", "CODCOMPRA", CStr(TextBox19.Tag), Principal.EmpCodigo)
                    TxtMoneda4.TextoSQL(TxtMoneda4.Text)
                    TxtMoneda8.Text = sentFuncion.Descripcion_Tabla("TOTALCOMPRA", "COMPRAS", "CODCOMPRA", CStr(TextBox19.Tag), Principal.EmpCodigo)
                    TxtMoneda8.TextoSQL(TxtMoneda8.Text)
                Else
                        TxtMoneda4.Text = sentFuncion.Descripcion_Tabla("TOTALCOMPRA", "COMPRAS", "CODCOMPRA", CStr(TextBox19.Tag), Principal.EmpCodigo)
                        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
                        TxtMoneda8.Text = sentFuncion.Descripcion_Tabla("TOTALCOMPRA", "COMPRAS", "CODCOMPRA", CStr(TextBox19.Tag), Principal.EmpCodigo)
                        TxtMoneda8.TextoSQL(TxtMoneda8.Text)
                        TxtMoneda8.Text = CStr(CDbl(TxtMoneda8.Text) * CDbl(TxtMoneda2.Text))
                End If
            Else
                TxtMoneda8.Text = TxtMoneda4.Text
                If TextBox22.Tag <> 1 Then
                    TxtMoneda8.Text = CStr(CDbl(TxtMoneda8.Text) * CDbl(TxtMoneda2.Text))
                End If
            End If
            If TxtMoneda7.Text.Trim = "" Then
                TxtMoneda7.Text = "0"
            End If
            cuota = CLng(Val(TxtMoneda7.Text))
            prueba = sentFuncion.Descripcion_Tabla("MAX(O.NROORDEN)", "ORDENPAGO O INNER JOIN ORDENPAGODETALLE OD ON O.NROORDEN = OD.NROORDEN ", "OD.NROCUOTA = " & cuota & " AND OD.CODCOMPRA",
                                                   CStr(TextBox19.Tag), EmpCodigo)
            If Not (prueba = 0) Then
                    TxtMoneda4.Text = sentFuncion.Descripcion_Tabla("MIN(SALDO)", "ORDENPAGO O INNER JOIN ORDENPAGODETALLE OD ON O.NROORDEN = OD.NROORDEN ", "OD.CODCOMPRA",
                                                               CStr(TextBox19.Tag), EmpCodigo)

                    TxtMoneda4.TextoSQL(TxtMoneda4.Text)

                    TxtMoneda8.Text = sentFuncion.Descripcion_Tabla("MIN(SALDO)", "ORDENPAGO O INNER JOIN ORDENPAGODETALLE OD ON O.NROORDEN = OD.NROORDEN ", "OD.CODCOMPRA",
                                                               CStr(TextBox19.Tag), EmpCodigo)
                    TxtMoneda8.TextoSQL(TxtMoneda8.Text)
                If TxtMoneda4.Text = "0," And MODALIDAD = 1 Then
                    If CLng(sentFuncion.Descripcion_Tabla2("OD.SALDO", "ORDENPAGO C INNER JOIN ORDENPAGODETALLE OD ON C.NROORDEN  = OD.NROORDEN",
                                                         " OD.NROCUOTA = " & cuota & "AND OD.NROORDEN = " & CStr(prueba) & " AND OD.CODCOMPRA", CStr(TextBox19.Tag), EmpCodigo)) = 0 And CLng(sentFuncion.Descripcion_Tabla2("OD.IMPORTE", "ORDENPAGO C INNER JOIN ORDENPAGODETALLE OD ON C.NROORDEN  = OD.NROORDEN",
                                                         " OD.NROCUOTA = " & cuota & "AND OD.NROORDEN = " & CStr(prueba) & " AND OD.CODCOMPRA", CStr(TextBox19.Tag), EmpCodigo)) > 0 Then
                        Principal.Mensaje("Esta cuota ya posee una Orden de Pago. Favor Verificar...")
                        TxtMoneda7.Focus()
                        Exit Sub
                    ElseIf CLng(sentFuncion.Descripcion_Tabla2("OD.SALDO", "ORDENPAGO C INNER JOIN ORDENPAGODETALLE OD ON C.NROORDEN  = OD.NROORDEN",
                                             " OD.NROCUOTA = " & cuota & "AND OD.NROORDEN = " & CStr(prueba) & " AND OD.CODCOMPRA", CStr(TextBox19.Tag), EmpCodigo)) > 0 And CLng(sentFuncion.Descripcion_Tabla2("OD.IMPORTE", "ORDENPAGO C INNER JOIN ORDENPAGODETALLE OD ON C.NROORDEN  = OD.NROORDEN",
                                             " OD.NROCUOTA = " & cuota & "AND OD.NROORDEN = " & CStr(prueba) & " AND OD.CODCOMPRA", CStr(TextBox19.Tag), EmpCodigo)) > 0 Then
                        TxtMoneda4.Text = CStr(CDec(sentFuncion.Descripcion_Tabla2("OD.SALDO", "ORDENPAGO C INNER JOIN ORDENPAGODETALLE OD ON C.NROORDEN  = OD.NROORDEN",
                                                                 " OD.NROCUOTA = " & cuota & " AND OD.NROORDEN = " & CStr(prueba) & " AND OD.CODCOMPRA", CStr(TextBox19.Tag), EmpCodigo).Replace(".", ",")))
                        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
                        TxtMoneda8.Text = TxtMoneda4.Text
                    ElseIf CLng(sentFuncion.Descripcion_Tabla2("OD.SALDO", "ORDENPAGO C INNER JOIN ORDENPAGODETALLE OD ON C.NROORDEN  = OD.NROORDEN",
                                             " OD.NROCUOTA = " & cuota & "AND OD.NROORDEN = " & CStr(prueba) & " AND OD.CODCOMPRA", CStr(TextBox19.Tag), EmpCodigo)) = 0 Then
                        TxtMoneda4.Text = sentFuncion.Descripcion_Tabla2("F.IMPORTECUOTA", "COMPRAS C INNER JOIN FACTURAPAGAR F ON C.CODCOMPRA  = F.CODCOMPRA",
                                                                   " F.NUMEROCUOTA = " & cuota & " AND  F.CODCOMPRA", CStr(TextBox19.Tag), EmpCodigo)
                        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
                        TxtMoneda8.Text = TxtMoneda4.Text
                    End If


                End If
            End If
            ' The amount of this line already in the total (TxtMoneda4.Tag) comes off the balance too.
            saldo = CDec(TxtMoneda8.Text) - CDec(TxtMoneda4.Tag)
        End If
    End Sub
    Private Sub TxtMoneda3_Validated(sender As Object, e As System.EventArgs) Handles TxtMoneda3.Validated

        If cmdGrabar.Enabled Then
            If TxtMoneda3.Text = "" Then
                TxtMoneda3.Text = "0"
            End If
            If Not (TxtMoneda3.Text = "") Then
                TxtMoneda5.Text = TxtMoneda3.Text
            End If
        End If
    End Sub
    Private Sub TxtMoneda4_Validated(sender As Object, e As System.EventArgs) Handles TxtMoneda4.Validated
        If Not (IsDBNull(TxtMoneda4.Text)) Then
            TxtMoneda8.Text = TxtMoneda4.Text
            If TxtMoneda4.Text = "" Then
                TxtMoneda4.Text = "0"
            End If
            If saldo > Val(TxtMoneda4.Text) Then
                saldo = saldo + CDec(TxtMoneda4.Tag) - CDec(TxtMoneda4.Text)
            Else
                saldo = saldo + CDec(TxtMoneda4.Tag) - CDec(TxtMoneda4.Text)
            End If
            If TxtMoneda3.Text = "" Then
                TxtMoneda3.Text = CStr(0)
            End If
            ' TxtMoneda4.Tag holds the amount of this line already in the total (limpiarDetalle sets it
            ' back to 0), so validating the box again replaces that amount instead of adding it twice.
            TxtMoneda3.Text = CStr(CDec(TxtMoneda3.Text) - CDec(TxtMoneda4.Tag) + CDec(TxtMoneda4.Text))
            TxtMoneda4.Tag = CDec(TxtMoneda4.Text)
            TxtMoneda3.TextoSQL(TxtMoneda3.Text)
            If Not (TxtMoneda3.Text = "") And Not (TxtMoneda3.Text = "0") Then
                TxtMoneda5.Text = TxtMoneda3.Text
            End If
        End If
    End Sub

    Private Sub TxtMoneda7_Validated(sender As Object, e As System.EventArgs) Handles TxtMoneda7.Validated

        TxtMoneda4.Text = sentFuncion.Descripcion_Tabla2("F.SALDOCUOTA", "COMPRAS C INNER JOIN FACTURAPAGAR F ON C.CODCOMPRA  = F.CODCOMPRA", "F.NUMEROCUOTA = " & CLng(Val(TxtMoneda7.Text.Trim)) & " AND F.CODCOMPRA", CStr(TextBox19.Tag), EmpCodigo)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)

    End Sub
    Private Sub ExisteComprobanteCompra(ByVal existeCompro As Long)
        TextBox8.DataBindings.Clear()
        Label15.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        dsMoverVentas.Dispose()
        dsMoverVentas.Clear()
        dsMoverVentas = sentDebitosProveedores.DsRecorrerDescripcion(Val(existeCompro), Principal.EmpCodigo)
        TextBox8.DataBindings.Add(New System.Windows.Forms.Binding("Text",
                                                            dsMoverVentas, "Table.NUMMONEDA"))
        TextBox8.DataBindings.Add(New System.Windows.Forms.Binding("Tag",
                                                           dsMoverVentas, "Table.CODMONEDA"))
        Label15.DataBindings.Add(New System.Windows.Forms.Binding("Text",
                                                            dsMoverVentas, "Table.DESMONEDA"))
        TxtMoneda1.DataBindings.Add(New System.Windows.Forms.Binding("Text",
                                                            dsMoverVentas, "Table.COTIZACION1"))
        TxtMoneda2.DataBindings.Add(New System.Windows.Forms.Binding("Text",
                                                            dsMoverVentas, "Table.COTIZACION2"))
        TxtMoneda3.DataBindings.Add(New System.Windows.Forms.Binding("Text",
                                                                     dsMoverVentas, "Table.TOTALCOMPRA"))
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TextBox9.Focus()
    End Sub

    Private Sub cmdReporte_Click(sender As Object, e As EventArgs) Handles cmdReporte.Click
            ImprimirOrdenPago()
    End Sub

    Public Sub DecimalMoneda()

        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        If sentDebitosProveedores.DecimalPredeterminada(EmpCodigo) Then
            TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
        Else
            TxtMoneda1.TxtMonedaDecimales = CStr(0)
            TxtMoneda2.TxtMonedaDecimales = CStr(0)
        End If
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        decimales = sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", TextBox8.Text.Trim, EmpCodigo)
        If decimales = 0 Then
            candecimales = 0
        Else
            candecimales = CANDECIMALESIMPORTE
        End If
        TxtMoneda3.TxtMonedaDecimales = CStr(candecimales)
    End Sub
    Private Sub MonedaCotizacion()

        Try
            Dim DsMoneda As New DataSet
            DsMoneda = sentFuncion.Moneda_Cotizacion(EmpCodigo, CType(TextBox8.Tag, Int64), CStr(Date.Now))
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda2.DataBindings.Clear()
            rbCotizacion2Venta.DataBindings.Clear()
            rbCotizacion1Compra.DataBindings.Clear()
            rbCotizacion1Venta.DataBindings.Clear()
            rbCotizacion2Compra.DataBindings.Clear()
            rbCotizacion1Venta.DataBindings.Add(New System.Windows.Forms.Binding("Tag",
                                                                           DsMoneda, "Table.Cotizacion1Venta"))
            rbCotizacion1Compra.DataBindings.Add(New System.Windows.Forms.Binding("Tag",
                                                                             DsMoneda, "Table.Cotizacion1Compra"))
            rbCotizacion2Venta.DataBindings.Add(New System.Windows.Forms.Binding("Tag",
                                                                           DsMoneda, "Table.Cotizacion2Venta"))
            rbCotizacion2Compra.DataBindings.Add(New System.Windows.Forms.Binding("Tag",
                                                                             DsMoneda, "Table.Cotizacion2Compra"))
            rbCotizacion1Venta.Checked = True
            TxtMoneda1.Text = rbCotizacion1Venta.Tag
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            rbCotizacion2Venta.Checked = True
            TxtMoneda2.Text = rbCotizacion2Venta.Tag
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
            rbCotizacion2Venta.Checked = True
        Catch ex As Exception
            Principal.Mensaje(ex.Message)
        Finally
        End Try

    End Sub

End Class
