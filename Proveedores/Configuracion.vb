Imports System.Data.SqlClient

''' <summary>
''' Proveedores > Proveedores > Sistema: the company's settings (CONFIGURACION, one row a company):
''' the main currency and the second one, whose rates the screens look up. Grabar changes the row,
''' or adds it when the company has none, with its audit row.
''' </summary>
Public Class Configuracion
    Inherits Form

    Friend cboMoneda1 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 300}
    Friend cboMoneda2 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 300}
    Friend WithEvents cmdGrabar As New Button With {.Text = "&Grabar"}
    Friend WithEvents cmdSalir As New Button With {.Text = "Sa&lir"}

    Dim ser As New BD.ABD
    Dim auditoria As New SentAuditoria.Auditoria

    Public Sub New()
        MyBase.New()
        Name = "Configuracion"
        Text = "Configuración del Sistema"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        KeyPreview = True
        ClientSize = New Size(460, 120)
        Controls.Add(New Label With {.Text = "Moneda principal", .Location = New Point(12, 18), .Size = New Size(110, 20)})
        Controls.Add(New Label With {.Text = "Moneda secundaria", .Location = New Point(12, 48), .Size = New Size(110, 20)})
        cboMoneda1.Location = New Point(128, 15)
        cboMoneda2.Location = New Point(128, 45)
        cmdGrabar.SetBounds(256, 85, 96, 23)
        cmdSalir.SetBounds(358, 85, 96, 23)
        Controls.AddRange(New Control() {cboMoneda1, cboMoneda2, cmdGrabar, cmdSalir})
    End Sub

    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Mantenimiento.Configuraciones(Me)
        Dim monedas As New TablaSimple("MONEDA", "CODMONEDA", "NUMMONEDA", "DESMONEDA", "CODEMPRESA", "")
        Mantenimiento.Lista(cboMoneda1, monedas)
        Mantenimiento.Lista(cboMoneda2, monedas)
        cboMoneda1.SelectedIndex = -1
        cboMoneda2.SelectedIndex = -1
        Dim cnn As SqlConnection = ser.Abrir
        Try
            Dim cmd As New SqlCommand("SELECT MONEDA1, MONEDA2 FROM CONFIGURACION WHERE CODEMPRESA = @EMPRESA", cnn)
            cmd.Parameters.AddWithValue("@EMPRESA", EmpCodigo)
            Using dr As SqlDataReader = cmd.ExecuteReader
                If dr.Read Then
                    If Not IsDBNull(dr("MONEDA1")) Then cboMoneda1.SelectedValue = dr("MONEDA1")
                    If Not IsDBNull(dr("MONEDA2")) Then cboMoneda2.SelectedValue = dr("MONEDA2")
                End If
            End Using
        Finally
            ser.Cerrar(cnn)
        End Try
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub

    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Close()
    End Sub

    Public Sub Grabar()
        If cboMoneda1.SelectedValue Is Nothing Then
            Mensaje("No ha indicado la moneda principal")
            Exit Sub
        End If
        Dim cnn As SqlConnection = ser.Abrir
        Dim myTrans As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "GrabarConfiguracion")
        Dim cmd As SqlCommand = cnn.CreateCommand
        cmd.Transaction = myTrans
        Try
            cmd.CommandText = "UPDATE CONFIGURACION SET MONEDA1 = @MONEDA1, MONEDA2 = @MONEDA2 WHERE CODEMPRESA = @EMPRESA"
            cmd.Parameters.AddWithValue("@MONEDA1", cboMoneda1.SelectedValue)
            cmd.Parameters.AddWithValue("@MONEDA2", If(cboMoneda2.SelectedValue, DBNull.Value))
            cmd.Parameters.AddWithValue("@EMPRESA", EmpCodigo)
            Dim alta As Byte = 0
            If cmd.ExecuteNonQuery() = 0 Then
                cmd.CommandText = "INSERT INTO CONFIGURACION (CODEMPRESA, MONEDA1, MONEDA2) VALUES (@EMPRESA, @MONEDA1, @MONEDA2)"
                cmd.ExecuteNonQuery()
                alta = 1
            End If
            cmd.Parameters.Clear()
            auditoria.InsertarTabla("Configuración", "Empresa = " & EmpCodigo, "Moneda principal = " & cboMoneda1.Text & " - Moneda secundaria = " & cboMoneda2.Text, alta, 1 - alta, 0, UsuCodigo, EmpCodigo, cmd)
            myTrans.Commit()
            Mensaje("Registro grabado")
        Catch
            Try
                myTrans.Rollback("GrabarConfiguracion")
            Catch
            End Try
            Mensaje("No se pudo grabar el registro")
        Finally
            ser.Cerrar(cnn)
        End Try
    End Sub

End Class
