''' <summary>
''' The amount of a document split by VAT rate: one line per rate of the IVA table, where the
''' amount (VAT included) is typed and its VAT worked out (amount × rate / (100 + rate), rounded
''' to the decimals passed in Tag). mIva brings the split already typed; OK gives back in
''' ImporteTotal the amount net of VAT (TotalGrabada), the VAT and the split.
''' </summary>
Public Class frmmagicIVA
    Inherits Form

    ''' <summary>The split (columns Codigo, NumIVA, Descripcion, Importe, Impuesto), as Funcion.MakeTableMIVA makes it.</summary>
    Public mIva As DataTable
    Friend WithEvents dgIva As New DataGridView
    Friend WithEvents cmdAceptar As New Button
    Friend WithEvents cmdCancelar As New Button
    Private porcentajes As New Dictionary(Of Integer, Decimal)

    Public Sub New()
        Text = "Discriminación de IVA"
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(480, 240)
        dgIva.SetBounds(12, 12, 456, 180)
        dgIva.AllowUserToAddRows = False
        dgIva.AllowUserToDeleteRows = False
        dgIva.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        cmdAceptar.SetBounds(300, 204, 80, 25)
        cmdAceptar.Text = "&Aceptar"
        cmdCancelar.SetBounds(388, 204, 80, 25)
        cmdCancelar.Text = "&Cancelar"
        cmdCancelar.DialogResult = DialogResult.Cancel
        Controls.AddRange(New Control() {dgIva, cmdAceptar, cmdCancelar})
        CancelButton = cmdCancelar
    End Sub

    Private ReadOnly Property Decimales() As Integer
        Get
            Return CInt(Val(Tag))
        End Get
    End Property

    ''' <summary>A line for every rate of the IVA table, with the amount mIva brings for it.</summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Dim tasas As DataTable = sentfuncion.GetDataTable("SELECT CODIVA AS Codigo, RTRIM(NUMIVA) AS NumIVA, RTRIM(DESIVA) AS Descripcion, PORCENTAJEIVA FROM IVA ORDER BY CODIVA")
        Dim tabla As DataTable = sentfuncion.MakeTableMIVA(Nothing)
        If tasas IsNot Nothing Then
            For Each tasa As DataRow In tasas.Rows
                Dim fila As DataRow = tabla.NewRow
                fila("Codigo") = tasa("Codigo")
                fila("NumIVA") = tasa("NumIVA")
                fila("Descripcion") = tasa("Descripcion")
                fila("Importe") = 0D
                fila("Impuesto") = 0D
                If mIva IsNot Nothing AndAlso mIva.Columns.Contains("Codigo") Then
                    For Each anterior As DataRow In mIva.Rows
                        If Val(anterior("Codigo").ToString) = Val(tasa("Codigo").ToString) Then
                            fila("Importe") = anterior("Importe")
                            fila("Impuesto") = anterior("Impuesto")
                        End If
                    Next
                End If
                porcentajes(CInt(tasa("Codigo"))) = CDec(Val(tasa("PORCENTAJEIVA").ToString))
                tabla.Rows.Add(fila)
            Next
        End If
        mIva = tabla
        dgIva.DataSource = mIva
        For Each columna As DataGridViewColumn In dgIva.Columns
            columna.ReadOnly = columna.Name <> "Importe"
        Next
        dgIva.Columns("Codigo").Visible = False
    End Sub

    Private Sub dgIva_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgIva.CellEndEdit
        Calcular(mIva.Rows(e.RowIndex))
    End Sub

    Private Sub Calcular(ByVal fila As DataRow)
        Dim importe As Decimal = If(IsDBNull(fila("Importe")), 0D, CDec(fila("Importe")))
        Dim porcentaje As Decimal = 0
        porcentajes.TryGetValue(CInt(fila("Codigo")), porcentaje)
        fila("Impuesto") = Math.Round(importe * porcentaje / (100 + porcentaje), Decimales)
    End Sub

    ''' <summary>The totals of the split (the amounts net of VAT, and the VAT) and the split itself.</summary>
    Public ReadOnly Property ImporteTotal() As Parametros
        Get
            Dim total As New Parametros
            total.MagicIVATable = mIva
            If mIva IsNot Nothing Then
                For Each fila As DataRow In mIva.Rows
                    If Not IsDBNull(fila("Importe")) Then total.TotalGrabada += CDec(fila("Importe"))
                    If Not IsDBNull(fila("Impuesto")) Then total.TotalImpuesto += CDec(fila("Impuesto"))
                Next
                total.TotalGrabada -= total.TotalImpuesto
            End If
            Return total
        End Get
    End Property

    Private Sub cmdAceptar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAceptar.Click
        dgIva.EndEdit()
        For Each fila As DataRow In mIva.Rows
            Calcular(fila)
        Next
        DialogResult = DialogResult.OK
    End Sub

End Class
