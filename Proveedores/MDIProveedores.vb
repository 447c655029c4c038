Imports SentInformes
Imports SentPlanilla
Partial Public Class MDIProveedores
    Inherits System.Windows.Forms.Form
    Dim Direccion As String

#Region "Ventana y Ayuda"
    Private Sub CascadaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CascadaToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub MosaicoHorizontalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MosaicoHorizontalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub MosaicoVerticalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MosaicoVerticalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub CerrarTodoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CerrarTodoToolStripMenuItem.Click
        For Each hijo As Form In Me.MdiChildren
            hijo.Close()
        Next
    End Sub

    ''' <summary>The product and version of the program, as the window's version label shows them.</summary>
    Private Sub AcercaDeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AcercaDeToolStripMenuItem.Click, ElriVoToolStripMenuItem.Click
        MsgBox(lblVersion.Text, MsgBoxStyle.Information, CType(sender, ToolStripItem).Text)
    End Sub

    ''' <summary>The contents of the program: each menu with the items it holds.</summary>
    Private Sub ContenidoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContenidoToolStripMenuItem.Click
        Dim contenido As String = ""
        For Each menu As ToolStripMenuItem In msMenuPrincipal.Items
            contenido &= menu.Text.Replace("&", "") & ": " & String.Join(", ", menu.DropDownItems.OfType(Of ToolStripMenuItem).Select(Function(item) item.Text)) & vbCrLf
        Next
        MsgBox(contenido, MsgBoxStyle.Information, "Contenido")
    End Sub

    ' Nothing sets the timers going (the designer gives them no Interval and leaves them off): a tick stops its timer.
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Stop()
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Timer2.Stop()
    End Sub
#End Region

End Class
