' Handles keyboard and validation events for the currency text box TextBox6. The Up and Down
' arrows and Enter move focus between Fecha5 and TxtMoneda1. An asterisk opens a lookup on the
' MONEDA table and copies the chosen currency into the box and its label. After validation, and
' only while cmdVerificar is enabled, an empty box loads the default currency and a filled one
' loads its exchange rate.
Imports Funcion
Imports System.Data.SqlClient

Partial Public Class DesmarcarComprobantes
    Inherits System.Windows.Forms.Form

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha5.Focus()
            Case Keys.Down
                Me.TxtMoneda1.Focus()
        End Select
    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' The asterisk (42) only triggers the lookup when the box is editable, and the key is
        ' swallowed either way so it never appears as text.
        If KeyAscii = 42 And TextBox6.ReadOnly = False Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "", False)
            ' A key of "0" means the lookup was closed without a choice, so the current number,
            ' tag and label are left unchanged.
            If Campo_clave_tablas <> "0" Then
                TextBox6.Text = Campo_numero_tablas
                TextBox6.Tag = Campo_numero_tablas
                Label21.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If KeyAscii = Keys.Enter Then Me.TxtMoneda1.Focus()
        If KeyAscii = 0 Then e.Handled = True

    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        ' A disabled cmdVerificar acts as a gate: leaving the box then changes neither the
        ' currency nor the rate.
        If Me.cmdVerificar.Enabled Then
            If Me.TextBox6.Text = "" Then
                Call MonedaPredeterminada()
            Else
                Call MonedaCotizacion()
            End If
        End If

    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged
    End Sub


 End Class
