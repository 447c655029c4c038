' The table of the purchases the order pays, which no piece of OrdenPagoCOPIA held; as OrdenPago
' (the screen it is a copy of) makes it in MakeTable.
Partial Public Class OrdenPagoCOPIA
    Inherits System.Windows.Forms.Form

    Private Sub MakeTableCompras()
        dtcompras = New DataTable("dtCompras")
        dtcompras.Clear()
        Dim pk(1) As DataColumn

        ' Amount columns are stored as String, so any arithmetic on them needs an explicit
        ' conversion. CODMONEDA is Int64, so the currency Tag must convert to a number.
        Dim LIN As DataColumn = New DataColumn("LIN", System.Type.GetType("System.String"))
        Dim CODCOMPRA As DataColumn = New DataColumn("CODCOMPRA", System.Type.GetType("System.String"))
        Dim NUMCOMPRA As DataColumn = New DataColumn("NUMCOMPRA", System.Type.GetType("System.String"))
        Dim CODMONEDA As DataColumn = New DataColumn("CODMONEDA", System.Type.GetType("System.Int64"))
        Dim NUMMONEDA As DataColumn = New DataColumn("NUMMONEDA", System.Type.GetType("System.String"))
        Dim TOTALCOMPRA As DataColumn = New DataColumn("TOTALCOMPRA", System.Type.GetType("System.String"))
        Dim TOTALMONEDACOMPRA As DataColumn = New DataColumn("TOTALMONEDACOMPRA", System.Type.GetType("System.String"))
        Dim DIFERENCIA As DataColumn = New DataColumn("DIFERENCIA", System.Type.GetType("System.String"))
        Dim CUOTA As DataColumn = New DataColumn("CUOTA", System.Type.GetType("System.String"))
        dtcompras.Columns.Add(LIN)
        dtcompras.Columns.Add(CODCOMPRA)
        dtcompras.Columns.Add(NUMCOMPRA)
        dtcompras.Columns.Add(CODMONEDA)
        dtcompras.Columns.Add(NUMMONEDA)
        dtcompras.Columns.Add(TOTALCOMPRA)
        dtcompras.Columns.Add(TOTALMONEDACOMPRA)
        dtcompras.Columns.Add(DIFERENCIA)
        dtcompras.Columns.Add(CUOTA)
    End Sub

End Class
