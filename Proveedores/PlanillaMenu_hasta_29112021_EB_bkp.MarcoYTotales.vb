' The pieces of PlanillaMenu_hasta_29112021_EB_bkp that no other piece held: the frame of the focused box (as NotaCredito
' draws it), the loading of the sheets' codes and the totals of the detail (as Planilla has them).
Partial Public Class PlanillaMenu_hasta_29112021_EB_bkp
    Inherits System.Windows.Forms.Form

    Public Sub MoverLinea(ByVal a As Object, ByVal Mostrar As Boolean)
        ' Brings the lines to the front so the frame is not hidden behind the control it
        ' surrounds.
        Linea1.BringToFront()
        Linea2.BringToFront()
        Linea3.BringToFront()
        Linea4.BringToFront()
        Linea5.BringToFront()
        Linea6.BringToFront()
        Linea1.Visible = Mostrar
        Linea2.Visible = Mostrar
        Linea3.Visible = Mostrar
        Linea4.Visible = Mostrar
        Linea5.Visible = Mostrar
        Linea6.Visible = Mostrar
        ' Draws a six-piece frame around control a, which is late bound and must expose Location,
        ' Width and Height. For example, a control at (100, 50) that is 80 wide gets Linea2 at y
        ' 69, spanning x 98 to 182.
        Linea1.SetBounds(a.Location.X - 2, a.Location.Y - 25, 3, 45)
        Linea2.SetBounds(a.Location.X - 2, a.Location.Y + 19, a.Width + 4, 3)
        Linea3.SetBounds(a.Location.X + a.Width - 1, a.Location.Y - 2, 3, a.Height + 2)
        Linea4.SetBounds(a.Location.X + a.Width - 16, a.Location.Y - 2, 15, 3)
        Linea5.SetBounds(a.Location.X + a.Width - 18, a.Location.Y - 25, 3, 25)
        Linea6.SetBounds(a.Location.X - 2, a.Location.Y - 25, a.Width - 16, 3)
    End Sub

    ''' <summary>Reloads the codes of the company's sheets while CargarDatos is set, then clears it.</summary>
    Private Sub VerificarDatos()
        If CargarDatos Then
            dtCodigo = SentPlanilla.DsRecorrerCodigo(EmpCodigo)
            CargarDatos = False
        End If
    End Sub

    ''' <summary>The totals of the detail: the invoices' instalments, the withholdings and what the sheet pays.</summary>
    Private Sub MakeTotales()
        Dim cuotas, retenciones, saldos As Decimal
        For Each fila As DataRow In detPlanilla.Rows
            cuotas += CDec(If(IsDBNull(fila("ImporteCuota")), 0, fila("ImporteCuota")))
            retenciones += CDec(If(IsDBNull(fila("ImporteRetencion")), 0, fila("ImporteRetencion")))
            saldos += CDec(If(IsDBNull(fila("Saldo")), 0, fila("Saldo")))
        Next
        TxtMoneda12.TextoText(cuotas)
        TxtMoneda8.TextoText(retenciones)
        TxtMoneda9.TextoText(saldos)
    End Sub

End Class
