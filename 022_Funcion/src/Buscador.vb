''' <summary>
''' The search dialog of Buscar_Tabla: the rows in a grid and a filter box above it. Typing
''' filters the rows on any shown column; Enter or a double click chooses the current row and
''' Escape closes without a choice.
''' </summary>
Friend Class Buscador
    Inherits Form

    Private ReadOnly vista As DataView
    Private ReadOnly txtFiltro As New TextBox
    Private ReadOnly dgResultado As New DataGridView
    Private ReadOnly titulos() As String

    ''' <summary>The chosen row, or Nothing.</summary>
    Public Elegida As DataRow

    Public Sub New(ByVal dt As DataTable, ByVal titulo As String, ByVal ParamArray titulosCampos() As String)
        vista = New DataView(dt)

        Text = If(String.IsNullOrEmpty(titulo), "Buscar", titulo)
        StartPosition = FormStartPosition.CenterParent
        Size = New Drawing.Size(640, 420)

        txtFiltro.Dock = DockStyle.Top
        dgResultado.Dock = DockStyle.Fill
        dgResultado.ReadOnly = True
        dgResultado.AllowUserToAddRows = False
        dgResultado.AllowUserToDeleteRows = False
        dgResultado.MultiSelect = False
        dgResultado.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgResultado.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        Controls.Add(dgResultado)
        Controls.Add(txtFiltro)

        titulos = titulosCampos
        dgResultado.DataSource = vista

        AddHandler txtFiltro.TextChanged, AddressOf Filtrar
        AddHandler dgResultado.CellDoubleClick, AddressOf Elegir
    End Sub

    ''' <summary>The grid has its columns once the form is shown: the code is hidden and the titles set.</summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        dgResultado.Columns("CODIGO").Visible = False
        dgResultado.Columns("NUMCODIGO").HeaderText = "Código"
        dgResultado.Columns("DESCRIPCION").HeaderText = "Descripción"
        For i As Integer = 0 To titulos.Length - 1
            Dim columna As DataGridViewColumn = dgResultado.Columns("CAMPO" & (i + 1))
            If columna IsNot Nothing Then columna.HeaderText = titulos(i)
        Next
        ActiveControl = txtFiltro
    End Sub

    ''' <summary>Keeps the rows where some shown column contains the typed text.</summary>
    Private Sub Filtrar(ByVal sender As Object, ByVal e As EventArgs)
        Dim texto As String = txtFiltro.Text.Trim
        If texto = "" Then
            vista.RowFilter = ""
            Return
        End If
        ' Quotes are doubled and the LIKE wildcards bracketed so the text is matched as typed.
        Dim patron As New Text.StringBuilder
        For Each c As Char In texto
            Select Case c
                Case "'"c : patron.Append("''")
                Case "*"c, "%"c, "["c, "]"c : patron.Append("[").Append(c).Append("]")
                Case Else : patron.Append(c)
            End Select
        Next
        Dim condiciones As New List(Of String)
        For Each columna As DataColumn In vista.Table.Columns
            If columna.ColumnName <> "CODIGO" Then
                condiciones.Add("CONVERT([" & columna.ColumnName & "], 'System.String') LIKE '%" & patron.ToString & "%'")
            End If
        Next
        vista.RowFilter = String.Join(" OR ", condiciones)
    End Sub

    Private Sub Elegir(ByVal sender As Object, ByVal e As EventArgs)
        Dim fila As DataGridViewRow = dgResultado.CurrentRow
        If fila Is Nothing Then Return
        Elegida = CType(fila.DataBoundItem, DataRowView).Row
        DialogResult = DialogResult.OK
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Enter
                Elegir(Me, EventArgs.Empty)
                Return True
            Case Keys.Escape
                DialogResult = DialogResult.Cancel
                Return True
        End Select
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

End Class
