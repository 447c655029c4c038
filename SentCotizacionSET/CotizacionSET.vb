' Saves and reads currency exchange rates in COTIZACIONSET, along with the currency list from
' MONEDA. Insertar, Modificar and Eliminar each open the shared connection through ser and start a
' named ReadCommitted transaction. Each then runs its statement and an audit row through the same
' cmd, so both commit or roll back together, and closes the connection in Finally.
' DsRecorrerCodigo and DsRecorrerDescripcion refill tables that belong to the instance. Every
' method reuses one connection, command, sql and adapter field, so calls on one instance must not
' overlap.
Imports System.Data.SqlClient
Imports System.Data.OleDb


Public Class CotizacionSET

    Private funcion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria

    Private ser As New BD.ABD
    Private sqlc As SqlConnection
    Private cmd As SqlCommand
    Private myTrans As SqlTransaction
    Private sql As String

    Private dtCodigo As New DataTable("CODIGO")
    ''' <summary>
    ''' Like dtCodigo, this is refilled in place by DsRecorrerDescripcion and handed out as the same
    ''' object each time.
    ''' </summary>
    Private dtDescripcion As New DataTable("DESCRIPCION")

    Private dr As SqlDataReader
    Private da As SqlDataAdapter

    Private auxdecimal As Integer

    ''' <summary>
    ''' The command and connection are created once here. Every method passes this same sqlc to
    ''' ser.Abrir and ser.Cerrar.
    ''' </summary>
    Sub New()
        cmd = New SqlCommand
        sqlc = New SqlConnection
    End Sub

    Function Insertar(ByVal codMoneda As Long, ByVal moneda As String, ByVal fecha As String, ByVal compra As String, ByVal venta As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        ' Opening and starting the transaction happen before Try, so an error at this point
        ' reaches the caller instead of returning False.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarCotizacion")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            ' The Long codes are concatenated into the text, while the three strings go in as
            ' parameters. Note the crossing: compra is stored in FACTORCOBRO and venta in
            ' FACTORVENTA.
            sql = "INSERT INTO COTIZACIONSET(CODMONEDA, FECHAMOVIMIENTO, FACTORVENTA, FACTORCOBRO, CODUSUARIO, CODEMPRESA, FECGRA) " & _
                  "VALUES(" & codMoneda & ", @fecha, @venta, @compra, " & codUsuario & ", " & codEmpresa & ", GETDATE())"

            cmd.CommandText = sql
            ' The same cmd keeps parameters from earlier calls, so it is emptied before adding
            ' these.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@fecha", fecha)
            cmd.Parameters.AddWithValue("@venta", venta)
            cmd.Parameters.AddWithValue("@compra", compra)
            cmd.ExecuteNonQuery()
            ' Cleared again so that cmd is handed to auditoria without these parameters.
            cmd.Parameters.Clear()

            ' The audit row uses cmd and therefore myTrans, so it commits or rolls back with the
            ' insert. The three numbers are 1,0,0 here, 0,1,0 in Modificar and 0,0,1 in Eliminar.
            auditoria.InsertarTabla("Cotización de Monedas", fecha, moneda & " Compra = " & compra & " - Venta = " & venta, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()

            Return True

        Catch ex As Exception

            MsgBox(ex.ToString)

            Try

                ' The rollback uses the name given at BeginTransaction. Every error path ends in
                ' False.
                myTrans.Rollback("InsertarCotizacion")

            Catch exec As Exception

                If Not myTrans.Connection Is Nothing Then

                    Return False

                End If

            End Try

            Return False

        Finally

            ' Runs on every path, including the Returns inside Try and Catch.
            ser.Cerrar(sqlc)

        End Try

    End Function

    Function Modificar(ByVal codMoneda As Long, ByVal moneda As String, ByVal fecha As String, ByVal compra As String, ByVal venta As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarCotizacion")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            ' Rows match only when the cast date equals FECHAMOVIMIENTO exactly. The text is
            ' converted under the server's date settings.
            sql = "UPDATE COTIZACIONSET SET FACTORVENTA = @venta, FACTORCOBRO = @compra, CODUSUARIO = " & codUsuario & ", " & _
                  "FECGRA = GETDATE() WHERE CODMONEDA = " & codMoneda & " AND FECHAMOVIMIENTO = CAST(@fecha AS DATETIME)"

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@venta", venta)
            cmd.Parameters.AddWithValue("@compra", compra)
            cmd.Parameters.AddWithValue("@fecha", fecha)
            ' The row count is ignored. If no rate exists for that currency and date, nothing
            ' changes, but the audit row is still written and True is returned.
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            auditoria.InsertarTabla("Cotización de Monedas", fecha, moneda & " Compra = " & compra & " - Venta = " & venta, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()

            Return True

        Catch ex As Exception

            MsgBox(ex.ToString)

            Try

                myTrans.Rollback("ModificarCotizacion")

            Catch exec As Exception

                If Not myTrans.Connection Is Nothing Then

                    Return False

                End If

            End Try

            Return False

        Finally

            ser.Cerrar(sqlc)

        End Try

    End Function

    Function Eliminar(ByVal codMoneda As Long, ByVal moneda As String, ByVal fecha As String, ByVal compra As String, ByVal venta As String, ByVal codUsuario As Long, ByVal codempresa As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarCotizacion")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            cmd.Parameters.Clear()

            ' An empty fecha deletes every rate of the currency, and no @fecha parameter is added.
            If fecha = "" Then

                sql = "DELETE FROM COTIZACIONSET WHERE CODMONEDA = " & codMoneda & " "

            Else

                sql = "DELETE FROM COTIZACIONSET WHERE CODMONEDA = " & codMoneda & " AND FECHAMOVIMIENTO = CAST(@fecha AS DATETIME)"
                cmd.Parameters.AddWithValue("@fecha", fecha)

            End If

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            If fecha = "" Then

                auditoria.InsertarTabla("Cotización de Monedas", moneda & " - Todas las cotizaciones", "", 0, 0, 1, codUsuario, codempresa, cmd)

            Else

                auditoria.InsertarTabla("Cotización de Monedas", fecha, moneda & " Compra = " & compra & " - Venta = " & venta, 0, 0, 1, codUsuario, codempresa, cmd)

            End If

            myTrans.Commit()

            Return True

        Catch ex As Exception

            ' Unlike Insertar and Modificar, errors here are not shown in a message; the method
            ' just returns False.
            Try

                myTrans.Rollback("EliminarCotizacion")

            Catch exec As Exception

                If Not myTrans.Connection Is Nothing Then

                    Return False

                End If

            End Try

            Return False

        Finally

            ser.Cerrar(sqlc)

        End Try

    End Function


    Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable

        ' dtCodigo is one table per instance. Each call clears and refills it and returns the same
        ' object, so a table handed out earlier changes too. Errors are shown in a message, which
        ' leaves it empty or partly filled.
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""

        ' Here codigo is the company code. RTRIM strips the padding from the number and name.
        sql = "SELECT CODMONEDA, RTRIM(NUMMONEDA) AS NUMMONEDA, RTRIM(DESMONEDA) AS DESMONEDA FROM MONEDA WHERE CODEMPRESA = " & codigo & ""

        Try

            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodigo)

        Catch ex As Exception

            MsgBox(ex.ToString)

        Finally

            ser.Cerrar(sqlc)

        End Try

        Return dtCodigo

    End Function

    ''' <summary>
    ''' Here codigo is CODMONEDA, the currency whose rates are listed.
    ''' </summary>
    Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable

        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""

        ' Style 103 turns the date into dd/mm/yyyy text, so 5 March 2024 becomes "05/03/2024" and
        ' the grid holds strings. Rates without a matching MONEDA row are left out by the INNER
        ' JOIN.
        sql = "SELECT CONVERT(VARCHAR(10), C.FECHAMOVIMIENTO, 103) AS FECHAMOVIMIENTO, C.FACTORVENTA AS VENTA, C.FACTORCOBRO AS COBRO FROM COTIZACIONSET C " & _
              "INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA WHERE C.CODMONEDA = " & codigo & ""


        Try

            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)

        Catch ex As Exception

            MsgBox(ex.ToString)

        Finally

            ser.Cerrar(sqlc)

        End Try

        Return dtDescripcion

    End Function

End Class
