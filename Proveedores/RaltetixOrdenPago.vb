' Holds form-level state for a MetroFramework form that is split across partial class files, so
' the fields and WithEvents controls here are shared with its other parts.
Imports SentRaltetix.Raltetix
Imports Funcion.Funcion
Imports Funcion.Cadenas
Imports Funcion.Sistema
Partial Public Class RaltetixOrdenPago
    Inherits MetroFramework.Forms.MetroForm

    Dim detOrdenPago As DataTable
    Dim Linea As Integer
    Dim totfilasforma As String
    Dim cantdecimalRecibo, candecimalMonedaPrincipal As Integer
    Dim codMonedaPrincipal As Long
    Dim SimboloMonedaRecibo As String
    Dim control As String
    ''' <summary>
    ''' In VB.NET one As clause types every name in the Dim, so both are String.
    ''' </summary>
    Dim Color1, Color2 As String
    ''' <summary>
    ''' All five are Integer and start at 0.
    ''' </summary>
    Dim EstadoFP, LineaFP, EstadoChe, LineaChe, LineaFactu As Integer

    Friend WithEvents cmdAnterior As MetroFormCustomControls.CustomButton
    Friend WithEvents cmdUltimo As MetroFormCustomControls.CustomButton
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Dim EstadoFactura As Integer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Tool As System.Windows.Forms.ToolTip

End Class
