''' <summary>
''' The search dialog of Buscar_Tabla, and the base of the search dialogs the screens open
''' (BuscarCodigo, BuscarProducto, Buscar, BuscadoresGrilla): the rows in a grid and a filter box
''' above it. Typing filters the rows on any shown column; Enter or a double click chooses the
''' current row (DialogResult OK) and Escape closes without a choice.
''' </summary>
Public Class Buscador
    Inherits Form

    Private vista As DataView
    Private ReadOnly txtFiltro As New TextBox
    Private ReadOnly dgResultado As New DataGridView
    Private titulos() As String = {}

    ''' <summary>The chosen row, or Nothing.</summary>
    Public Elegida As DataRow

    Public Sub New()
        Text = "Buscar"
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

        AddHandler txtFiltro.TextChanged, AddressOf Filtrar
        AddHandler dgResultado.CellDoubleClick, AddressOf Elegir
    End Sub

    Public Sub New(ByVal dt As DataTable, ByVal titulo As String, ByVal ParamArray titulosCampos() As String)
        Me.New()
        If Not String.IsNullOrEmpty(titulo) Then Text = titulo
        Mostrar(dt, titulosCampos)
    End Sub

    ''' <summary>
    ''' Lists the rows (columns CODIGO, NUMCODIGO, DESCRIPCION and CAMPO1 to CAMPO4, in any case),
    ''' the extra ones under the titles given.
    ''' </summary>
    Protected Sub Mostrar(ByVal dt As DataTable, ByVal ParamArray titulosCampos() As String)
        vista = New DataView(If(dt, New DataTable))
        titulos = titulosCampos
        dgResultado.DataSource = vista
        If IsHandleCreated Then Titular()
    End Sub

    ''' <summary>The grid has its columns once the form is shown: the code is hidden and the titles set.</summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Titular()
        ActiveControl = txtFiltro
    End Sub

    Private Sub Titular()
        For Each columna As DataGridViewColumn In dgResultado.Columns
            Select Case columna.Name.ToUpper
                Case "CODIGO" : columna.Visible = False
                Case "NUMCODIGO" : columna.HeaderText = "Código"
                Case "DESCRIPCION" : columna.HeaderText = "Descripción"
                Case "CAMPO1", "CAMPO2", "CAMPO3", "CAMPO4"
                    Dim i As Integer = CInt(columna.Name.Substring(5)) - 1
                    If i < titulos.Length AndAlso Not String.IsNullOrEmpty(titulos(i)) Then columna.HeaderText = titulos(i)
            End Select
        Next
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
            If columna.ColumnName.ToUpper <> "CODIGO" Then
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

    ''' <summary>The chosen row as the screens read it; "0" in each field when none was chosen.</summary>
    Public ReadOnly Property ResultadoBusqueda() As Parametros
        Get
            Dim resultado As New Parametros
            If Elegida IsNot Nothing Then
                resultado.CodBuscar = Valor("CODIGO")
                resultado.CodigoBuscar = resultado.CodBuscar
                resultado.NumeroBuscar = Valor("NUMCODIGO")
                resultado.DescripcionBuscar = Valor("DESCRIPCION")
                resultado.Campo1 = Valor("CAMPO1")
                resultado.Campo2 = Valor("CAMPO2")
                resultado.Campo3 = Valor("CAMPO3")
                resultado.Campo4 = Valor("CAMPO4")
            End If
            Return resultado
        End Get
    End Property

    Private Function Valor(ByVal columna As String) As String
        If Not Elegida.Table.Columns.Contains(columna) Then Return "0"
        Return Elegida(columna).ToString.Trim
    End Function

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
