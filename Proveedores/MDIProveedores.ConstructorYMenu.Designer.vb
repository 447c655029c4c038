Imports System.Data.SqlClient
Imports vbWindowsUI
Imports Funcion

Partial Class MDIProveedores
    Inherits System.Windows.Forms.Form

    Dim sentInformes As New SentInformes.Informes
    Dim sentSistema As New Funcion.Sistema

    Friend WithEvents PorChequeToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents PendientesDePagoToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResumenPorFechaToolStripMenuItem1 As Windows.Forms.ToolStripMenuItem
    Friend WithEvents PorFormaDePagoToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents NotaDeCreditoToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As Windows.Forms.ToolStripSeparator
    Friend WithEvents AcumuladoDeComprasYPagosToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnticiposPendientesDeAplicaciónToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As Windows.Forms.ToolStripSeparator
    Friend WithEvents DiferenciaDeCambioToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents RendicionDePagosToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents PorFechaToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents PorProveedorToolStripMenuItem1 As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResumenPorProveedorToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents CascadaToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents MosaicoHorizontalToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents MosaicoVerticalToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents CerrarTodoToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents CargaDePlanillaToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConsultaDePlanillaToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As Windows.Forms.ToolStripSeparator
    Friend WithEvents PagoDePlanillaToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Dim sentFuncion As New Funcion.Funcion
    Private components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub MDIProveedores_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        Me.Refresh()

        If Me.Width < 1000 Then
            tlpMenu.ColumnStyles.Item(4).SizeType = SizeType.Absolute
            tlpMenu.ColumnStyles.Item(4).Width = 0
        Else
            tlpMenu.ColumnStyles.Item(4).SizeType = SizeType.AutoSize
        End If
    End Sub

    Friend WithEvents VsNetMenuProvider1 As VSNetMenuProvider
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents Timer1 As System.Windows.Forms.Timer


End Class
