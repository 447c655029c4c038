''' <summary>
''' Lets the user choose which purchases linked to a payment order count against a receipt, and
''' blocks acceptance when the chosen purchases total more than the receipt. The constructor stores
''' the order number and receipt total, Load fills dtComprasOrdenPago and binds it to the grid, the
''' mark buttons set SELECCIONAR, and the caller reads DialogResult and the table.
''' </summary>
Public Class frmCargarOrdenPago
    Dim mNroOrden As Long
    Dim mTotalRecibo As Decimal
    Friend dtComprasOrdenPago As New DataTable


    Public Sub New(ByVal nroOrden As Long, ByVal totalRecibo As Decimal)
        Me.mNroOrden = nroOrden
        Me.mTotalRecibo = totalRecibo
        InitializeComponent()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        ' Only rows with SELECCIONAR = 1 are summed; with none selected Compute returns DBNull,
        ' which is accepted. Example: receipt 100, selected 60 + 50 = 110, so the message shows
        ' and the dialog stays open.
        Dim sumaSeleccionada As Object = dtComprasOrdenPago.Compute("SUM(TOTAL)", "SELECCIONAR = 1")
        If Not IsDBNull(sumaSeleccionada) AndAlso sumaSeleccionada > mTotalRecibo Then
            MsgBox("El total de las facturas supera al total del recibo, verifique...", MsgBoxStyle.Information)
            Exit Sub
        Else
            DialogResult = DialogResult.Yes
        End If
    End Sub

    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub frmCargarOrdenPago_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim op As New sentOrdenPagoCOPIA.ordenpagoCOPIA
        Dim dt As DataTable = op.GetComprasPorOrdenPago(mNroOrden)

        ' With no data the form ends as Cancel, so nothing can be selected.
        If dt Is Nothing Then
            DialogResult = DialogResult.Cancel
            Me.Close()
            Exit Sub
        End If

        dtComprasOrdenPago = dt
        ' The grid edits this same table through the view, so ticks made there are what Accept
        ' sums.
        dgComprasOrdenPago.DataSource = New DataView(dtComprasOrdenPago)
    End Sub

    Private Sub btnMarcarTodo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMarcarTodo.Click
        For Each dr As DataRow In dtComprasOrdenPago.Rows
            dr.Item("SELECCIONAR") = 1
        Next
    End Sub

    Private Sub btnDESMarcarTodo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDesmarcarTodo.Click
        For Each dr As DataRow In dtComprasOrdenPago.Rows
            dr.Item("SELECCIONAR") = 0
        Next
    End Sub
End Class
