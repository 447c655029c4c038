' Recomputes the order's totals, but only while cmdGrabar is enabled: TOTALCOMPRA is summed over
' dtcompras, less TxtMoneda4 when EstadoDetalle is 0, and the remainder of TxtMoneda3 after that
' total goes to TxtMoneda5. The other handlers are empty.
Partial Public Class OrdenPago
    Inherits System.Windows.Forms.Form

    Private Sub TotalFacturas()
        If Me.cmdGrabar.Enabled Then
            Dim TOTANTICIPO As Decimal = 0
            Dim CHEQUES As Decimal = 0
            ' Rows are read by index i - 1; with no rows the total stays 0.
            For i = 1 To dtcompras.Rows.Count
                TOTANTICIPO += dtcompras.Rows(i - 1).Item("TOTALCOMPRA")
            Next

            If EstadoDetalle = 0 Then
                ' An empty box becomes 0 first, since subtracting an empty string from a Decimal
                ' would fail the conversion.
                If Me.TxtMoneda4.TextLength = 0 Then Me.TxtMoneda4.Text = 0
                TOTANTICIPO -= Me.TxtMoneda4.Text
            End If
            ' The returns of the line just added come off TxtMoneda3 once; NCIMPORTE is then spent.
            Me.TxtMoneda3.Text -= NCIMPORTE
            NCIMPORTE = 0
            ' For example, TxtMoneda3 of 1000 against a total of 800 leaves 200.
            CHEQUES = Me.TxtMoneda3.Text - TOTANTICIPO
            Me.TxtMoneda6.TextoSQL(TOTANTICIPO)
            Me.TxtMoneda5.TextoText(CHEQUES)

        End If
    End Sub

    Private Sub TextBox19_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox19.TextChanged

    End Sub

    Private Sub TextBox22_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox22.TextChanged

    End Sub

    Private Sub TxtMoneda7_TextChanged(sender As Object, e As EventArgs) Handles TxtMoneda7.TextChanged

    End Sub

    Private Sub TextBox19_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox19.Validating

    End Sub
End Class
