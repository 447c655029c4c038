' Stand-in for the Crystal Reports viewer control (namespace CrystalDecisions.Windows.Forms).
' No report is rendered: the viewer shows the report's name, the tables of the data the report was
' given in a list on the left (the group tree) and the rows of the chosen table in a plain grid.
Imports System.Data
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine

Namespace Global.CrystalDecisions.Windows.Forms

    Public Class CrystalReportViewer
        Inherits UserControl

        Private ReadOnly titulo As New Label With {.Dock = DockStyle.Top, .Height = 28, .TextAlign = ContentAlignment.MiddleLeft}
        Private ReadOnly arbol As New ListBox With {.Dock = DockStyle.Left, .Width = 160, .DisplayMember = "TableName"}
        Private ReadOnly grilla As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True,
            .AllowUserToAddRows = False, .AllowUserToDeleteRows = False}
        Private fuente As Object
        Private verArbol As Boolean = True

        Public Sub New()
            titulo.Font = New Font(Font, FontStyle.Bold)
            Controls.Add(grilla)
            Controls.Add(arbol)
            Controls.Add(titulo)
            AddHandler arbol.SelectedIndexChanged, Sub() grilla.DataSource = arbol.SelectedItem
        End Sub

        ''' <summary>The view shown; there is one view here.</summary>
        Public Property ActiveViewIndex As Integer

        Public Property DisplayGroupTree As Boolean
            Get
                Return verArbol
            End Get
            Set(ByVal value As Boolean)
                verArbol = value
                arbol.Visible = value
            End Set
        End Property

        ''' <summary>A report (ReportDocument), or the path of a layout file, which only gives the name.</summary>
        Public Property ReportSource As Object
            Get
                Return fuente
            End Get
            Set(ByVal value As Object)
                fuente = value
                arbol.Items.Clear()
                grilla.DataSource = Nothing
                Dim informe = TryCast(value, ReportDocument)
                If informe IsNot Nothing Then
                    titulo.Text = informe.Nombre
                    For Each tabla In informe.Tablas
                        arbol.Items.Add(tabla)
                    Next
                    If informe.Tablas.Count > 0 Then
                        arbol.SelectedIndex = 0
                        grilla.DataSource = informe.Tablas(0)
                    End If
                ElseIf value IsNot Nothing Then
                    titulo.Text = Path.GetFileNameWithoutExtension(CStr(value).Split("\"c, "/"c).Last())
                Else
                    titulo.Text = ""
                End If
            End Set
        End Property
    End Class

End Namespace
