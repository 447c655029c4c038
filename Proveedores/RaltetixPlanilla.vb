''' <summary>
''' Movimientos &gt; Planilla &gt; Pago de Planilla: the payment screen (Raltetix) of what a payment
''' planilla pays one supplier. After the branch and the supplier, the planilla's number loads its
''' instalments, forms of payment and cheques (CargarPlanilla); the receipt is saved with the
''' planilla's code (RALTETIX.CODPLANILLA), and a cash line writes its till expense with the
''' planilla's till and concept. Browsing, searching and deleting are Raltetix's.
''' </summary>
Public Class RaltetixPlanilla

    Private Sub txtPlanilla_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPlanilla.Validated
        If cmdGrabar.Enabled AndAlso txtPlanilla.Text.Trim <> "" Then CargarPlanilla(txtPlanilla.Text.Trim)
    End Sub

    ''' <summary>A new payment, or a cancelled one, has no planilla yet.</summary>
    Private Sub SinPlanilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click, cmdCancelar.Click
        txtPlanilla.Text = ""
        CodPlanilla = 0
    End Sub

End Class
