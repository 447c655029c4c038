' Declares the SqlClient objects, helper instances and two named DataTables that SentPlanilla
' holds as fields, and a constructor that creates ser.
Imports BD
Imports Funcion
Imports SentAuditoria

Imports System
Imports System.Data.SqlClient
Imports System.Data


Partial Public Class SentPlanilla
    Private ser As BD.ABD
    Private sentFuncion As New Funcion.Funcion

    Private auditoria As New SentAuditoria.Auditoria

    Private cmd As New SqlCommand
    Private sqlc As New SqlConnection
    ''' <summary>
    ''' myTrans, dr, da, sql, dt and cnn start as Nothing, and nothing here assigns them.
    ''' </summary>
    Private myTrans As SqlTransaction
    Private dr As SqlDataReader
    Private da As SqlDataAdapter
    Private sql As String

  
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")

    Private dt As DataTable
    Private cnn As SqlConnection

    Sub New()
        ser = New BD.ABD
    End Sub
End Class
