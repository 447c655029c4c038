Imports Funcion.ControlListView
Imports SentAuditoria.clsAuditoria
Imports System.Drawing.Color
Imports System.Data.OleDb
Imports BD.Configuracion
Imports TxtMoneda.TxtMoneda
Imports SentRetencion.SentRetencion
Imports SentRaltetix.sentRaltetix
Partial Public Class DebitosProveedoresTorvelix
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

#End Region

End Class
