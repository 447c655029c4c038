' The methods RaltetixOrdenPago calls that no piece of it held, as Raltetix (the form it was cloned from) has them.
Partial Public Class RaltetixOrdenPago
    Inherits MetroFramework.Forms.MetroForm

    ''' <summary>
    ''' Returns 0 when the currency has no decimals. Otherwise it returns CANDECIMALESIMPORTE,
    ''' whatever count is stored. For example, a stored 3 with CANDECIMALESIMPORTE at 2 returns 2. A
    ''' non-numeric lookup result makes CInt throw.
    ''' </summary>
    Private Function DecimalMoneda(ByVal CODMONEDA As Long) As Long
        Dim candecimales As Integer
        Dim resultdecimales As Integer
        candecimales = CInt(Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", _
                                          CType(CODMONEDA, String), CType(EmpCodigo, String)))
        If candecimales = 0 Then
            resultdecimales = 0
        Else
            resultdecimales = CANDECIMALESIMPORTE
        End If


        Return resultdecimales
    End Function

    ''' <summary>What the invoices take of the receipt (TxtMoneda12) and what remains of its total (TxtMoneda15).</summary>
    Private Sub TotalFacturas()
        Dim total As Decimal = 0
        If detFactura IsNot Nothing Then
            For Each fila As DataRow In detFactura.Rows
                If Not IsDBNull(fila("ImpRecibo")) Then total += CDec(fila("ImpRecibo"))
            Next
        End If
        TxtMoneda12.TextoText(total)
        TxtMoneda15.TextoText(If(TxtMoneda1.Text.Trim = "", 0D, CDec(TxtMoneda1.Text)) - total)
    End Sub

End Class
