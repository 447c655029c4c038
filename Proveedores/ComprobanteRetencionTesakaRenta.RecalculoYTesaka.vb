' Reconciles one purchase's per-line amounts with its stored totals, and writes a text file for
' Tesaka. RecalcularCompra sums the dtCompras rows for a purchase code and compares those sums
' with the totals that sentCompra returns. Any gap is added to the last matching row's value,
' shown in the matching TxtMoneda box, and then MakeTotales is called. The Tesaka button reads the
' purchase code from TextBox5's Tag and saves the string from sentFuncion as Retencion_<code>.txt.
' The remaining TextChanged handlers have empty bodies.
Imports System.IO

Partial Public Class ComprobanteRetencionTesakaRenta
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rounding gaps go onto the last matching row. For example, if two rows have TotalCompra 100
    ''' and 200 and the stored TOTALCOMPRA is 301, then diffSinIva is 1 and TxtMoneda1 shows 201.
    ''' </summary>
    Private Sub RecalcularCompra(ByVal codCompra As Long)

        Dim dtaux2 As New DataTable
        Dim I As Integer
        Dim recalcularTotalSinIva As Decimal = 0
        Dim recalcularTotalExenta As Decimal = 0
        Dim recalcularTotalGravada As Decimal = 0
        Dim recalcularTotalIva As Decimal = 0
        Dim recalcularRetenido As Decimal = 0

        Dim totalCompra As Decimal
        Dim totalExenta As Decimal
        Dim totalGravada As Decimal
        Dim totalIva As Decimal

        Dim diffSinIva As Decimal
        Dim diffTotalExenta As Decimal
        Dim diffTotalGrava As Decimal
        Dim diffTotalIva As Decimal
        Dim TotalRetenidoGeneral As Decimal
        Dim lINEAIMPORTE As Integer
        Dim totalRenta As Decimal
        Dim RentaGeneral As Decimal = 0

        dtaux2.Rows.Clear()


        'CARGAR CALCULO REAL
        For I = 0 To dtCompras.Rows.Count - 1
            ' lINEAIMPORTE ends as the index of the last matching row. If no row matches, it keeps
            ' its default of 0, so row 0 of dtCompras supplies the base values below.
            If Val(dtCompras.Rows(I)("CODCOMPRA")) = codCompra Then

                recalcularTotalSinIva = recalcularTotalSinIva + CType(dtCompras.Rows(I)("TotalCompra"), Decimal)
                recalcularTotalExenta = recalcularTotalExenta + CType(dtCompras.Rows(I)("ImporteExenta"), Decimal)
                recalcularTotalGravada = recalcularTotalGravada + CType(dtCompras.Rows(I)("ImporteGravada"), Decimal)
                recalcularTotalIva = recalcularTotalIva + CType(dtCompras.Rows(I)("TotalIva"), Decimal)
                recalcularRetenido = recalcularRetenido + CType(dtCompras.Rows(I)("ImporteRetenido"), Decimal)
                RentaGeneral = RentaGeneral + CType(dtCompras.Rows(I)("ImporteRenta"), Decimal)
                lINEAIMPORTE = I
            End If
        Next

        ' Only Rows(0) is read, so the call must return at least one row or the indexing below
        ' throws.
        dtaux2 = sentCompra.DsRecorrerDatosCompra(codCompra, Principal.EmpCodigo)


        totalCompra = dtaux2.Rows(0).Item("TOTALCOMPRA")
        totalExenta = dtaux2.Rows(0).Item("TOTALEXENTA")
        totalGravada = dtaux2.Rows(0).Item("TOTALGRAVADA")
        totalIva = dtaux2.Rows(0).Item("TOTALIVA")

        ' The target retention is the percentage typed in TxtMoneda8 applied to the stored IVA,
        ' rounded to candecimales places. For example, 30 with totalIva 10000 gives 3000.
        ' TxtMoneda8 must hold text that converts to Decimal.
        totalRenta = Math.Round(CType(TxtMoneda8.Text, Decimal) * totalIva / 100, candecimales)

        diffSinIva = totalCompra - recalcularTotalSinIva
        diffTotalGrava = totalGravada - recalcularTotalGravada
        diffTotalExenta = totalExenta - recalcularTotalExenta
        diffTotalIva = totalIva - recalcularTotalIva
        ' Retention is compared against this computed amount, not against a stored column.
        TotalRetenidoGeneral = totalRenta - recalcularRetenido

        ' Both branches do the same thing, so any non-zero gap adjusts the box and a zero gap
        ' leaves it untouched. The Decimal sum becomes the box text through implicit conversion,
        ' and the same text is then passed to TextoSQL.
        If diffSinIva > 0 Then
            TxtMoneda1.Text = CType(dtCompras.Rows(lINEAIMPORTE)("TotalCompra"), Decimal) + diffSinIva

            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        Else
            If diffSinIva < 0 Then
                TxtMoneda1.Text = CType(dtCompras.Rows(lINEAIMPORTE)("TotalCompra"), Decimal) + diffSinIva

                TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            End If
        End If

        ' Same adjustment for the exempt amount, shown in TxtMoneda28.
        If diffTotalExenta > 0 Then
            TxtMoneda28.Text = CType(dtCompras.Rows(lINEAIMPORTE)("ImporteExenta"), Decimal) + diffTotalExenta

            TxtMoneda28.TextoSQL(TxtMoneda28.Text)
        Else
            If diffTotalExenta < 0 Then
                TxtMoneda28.Text = CType(dtCompras.Rows(lINEAIMPORTE)("ImporteExenta"), Decimal) + diffTotalExenta

                TxtMoneda28.TextoSQL(TxtMoneda28.Text)
            End If
        End If


        ' Same adjustment for the taxed amount, shown in TxtMoneda27.
        If diffTotalGrava > 0 Then
            TxtMoneda27.Text = CType(dtCompras.Rows(lINEAIMPORTE)("ImporteGravada"), Decimal) + diffTotalGrava

            TxtMoneda27.TextoSQL(TxtMoneda27.Text)
        Else
            If diffTotalGrava < 0 Then
                TxtMoneda27.Text = CType(dtCompras.Rows(lINEAIMPORTE)("ImporteGravada"), Decimal) + diffTotalGrava

                TxtMoneda27.TextoSQL(TxtMoneda27.Text)
            End If
        End If


        ' Same adjustment for the IVA amount, shown in TxtMoneda14.
        If diffTotalIva > 0 Then
            TxtMoneda14.Text = CType(dtCompras.Rows(lINEAIMPORTE)("TotalIva"), Decimal) + diffTotalIva

            TxtMoneda14.TextoSQL(TxtMoneda14.Text)
        Else
            If diffTotalIva < 0 Then
                TxtMoneda14.Text = CType(dtCompras.Rows(lINEAIMPORTE)("TotalIva"), Decimal) + diffTotalIva

                TxtMoneda14.TextoSQL(TxtMoneda14.Text)
            End If
        End If


        ' The retained amount in TxtMoneda11 is moved toward totalRenta from the last matching
        ' row's ImporteRetenido.
        If TotalRetenidoGeneral > 0 Then
            TxtMoneda11.Text = CType(dtCompras.Rows(lINEAIMPORTE)("ImporteRetenido"), Decimal) + TotalRetenidoGeneral

            TxtMoneda11.TextoSQL(TxtMoneda11.Text)
        Else
            If TotalRetenidoGeneral < 0 Then
                TxtMoneda11.Text = CType(dtCompras.Rows(lINEAIMPORTE)("ImporteRetenido"), Decimal) + TotalRetenidoGeneral

                TxtMoneda11.TextoSQL(TxtMoneda11.Text)
            End If
        End If

        ' Runs on every call, after all box updates, even when no gap was found.
        MakeTotales()
    End Sub

    Private Sub btnTesaka_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTesaka.Click
        GenerarTXTparaTesaka(Val(TextBox5.Tag))
    End Sub

    ''' <summary>
    ''' ObtenerStringTesaka returns the marker "DIF" when the purchase cannot go on a single
    ''' receipt. In that case the method stops before any folder or file work.
    ''' </summary>
    Private Sub GenerarTXTparaTesaka(ByVal codCompra As Integer)
        Dim rutaDestino As String
        Dim dbapp As String = System.AppDomain.CurrentDomain.BaseDirectory
        Dim stringTexto As String = ""
        stringTexto = sentFuncion.ObtenerStringTesaka(codCompra)
        If stringTexto = "DIF" Then
            Mensaje("No se pueden retener varias facturas en un mismo comprobante !!")
            Exit Sub
        End If
        ' By default the file goes to a Retenciones folder under the application base directory. A
        ' folder picked in the dialog replaces that default only when the user confirms with OK.
        rutaDestino = dbapp & "Retenciones"
        If FolderBrowserDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            rutaDestino = FolderBrowserDialog1.SelectedPath
        End If

        ' The folder is created if missing, whichever path was chosen.
        If Not IO.Directory.Exists(rutaDestino) Then
            IO.Directory.CreateDirectory(rutaDestino)
        End If

        ' For code 57 the file name becomes Retencion_57.txt inside the chosen folder.
        rutaDestino = rutaDestino & "\Retencion_" & codCompra.ToString & ".txt"


        Try
            ' Both branches open the writer in overwrite mode, so an existing file is replaced
            ' rather than appended to.
            If File.Exists(rutaDestino) Then
                Dim vrStreamR As New StreamWriter(rutaDestino)
                vrStreamR.Write(stringTexto)
                vrStreamR.Close()
            Else
                Dim vrStream As New StreamWriter(rutaDestino, False)
                vrStream.Write(stringTexto)
                vrStream.Close()
            End If
            Mensaje("Archivo para Tesaka Generado Correctamente")
        Catch ex As Exception
            Mensaje("Se produjo un error al intentar generar el archivo para Tesaka")
        End Try

    End Sub

    ''' <summary>
    ''' This handler and the ones below have empty bodies, so editing these boxes runs no code from
    ''' here.
    ''' </summary>
    Private Sub TextBox7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged

    End Sub

    Private Sub TxtMoneda29_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda29.TextChanged

    End Sub


    Private Sub TxtMoneda30_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda30.TextChanged

    End Sub

    Private Sub TxtMoneda19_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda19.TextChanged

    End Sub

    ''' <summary>
    ''' RecalcularCompra reads TxtMoneda8, but changing it does not trigger a recalculation through
    ''' this handler.
    ''' </summary>
    Private Sub TxtMoneda8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda8.TextChanged

    End Sub

    ''' <summary>
    ''' RecalcularCompra writes TxtMoneda14, and those assignments trigger no further logic here.
    ''' </summary>
    Private Sub TxtMoneda14_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda14.TextChanged

    End Sub

    Private Sub TxtMoneda9_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda9.TextChanged

    End Sub

    Private Sub TxtMoneda28_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda28.TextChanged

    End Sub

    Private Sub TxtMoneda27_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda27.TextChanged

    End Sub

    Private Sub TxtMoneda1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda1.TextChanged

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TxtMoneda11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda11.TextChanged

    End Sub

    Private Sub TextBox17_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox17.TextChanged

    End Sub

End Class
