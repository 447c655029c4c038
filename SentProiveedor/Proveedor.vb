' Reads and writes supplier records (PROVEEDOR) and each supplier's bank accounts
' (CUENTABANCARIAPROVEEDOR) in SQL Server. Every write opens sqlc through ser, begins a named
' ReadCommitted transaction, runs its batch on the shared cmd and commits, rolling back on error.
' Supplier writes also add an audit entry on the same cmd before the commit. The connection,
' command, transaction, sql text and adapter are instance fields shared by every method, so calls
' on one instance must not overlap, and parameters are cleared after each statement so the next
' call starts with none. InsertarRapido and InsertarSimple fill in defaults and pass everything to
' Insertar.
Imports System.Data.SqlClient
Imports BD 'libreria de la base de datos

Public Class Proveedor

#Region "Variables"

    Private funcion As New Funcion.Funcion
    ''' <summary>
    ''' Receives one entry per supplier insert, modify or delete, always through the same cmd that
    ''' carries the open transaction.
    ''' </summary>
    Private auditoria As New SentAuditoria.Auditoria

    ''' <summary>
    ''' Every method calls ser.Abrir(sqlc) before its work and ser.Cerrar(sqlc) after it, so no
    ''' method leaves the connection to the next one.
    ''' </summary>
    Private ser As New ABD   'varible de la base de datos
    ''' <summary>
    ''' The connection, command and transaction are created once and reused by every method, which
    ''' is why parameters and CommandText are reset on each call.
    ''' </summary>
    Private sqlc As SqlConnection    'variable de coneccion
    Private cmd As SqlCommand
    Private myTrans As SqlTransaction

    ''' <summary>
    ''' Set by the public bank-account methods and then read by EjecutarDetCuenta, so each of them
    ''' must build sql and the parameters before calling it.
    ''' </summary>
    Private sql As String    'variable para almacenar el sql

    ''' <summary>
    ''' These three tables belong to the instance: DsRecorrerCodigo, DsRecorrerDescripcion and Zona
    ''' clear and refill them, so a table returned earlier changes when the same method runs again.
    ''' </summary>
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private dtZona As New DataTable("ZONA")

    ''' <summary>
    ''' Used only by UltimoNumero.
    ''' </summary>
    Private dr As SqlDataReader 'lector de tabla
    Private da As SqlDataAdapter

#End Region

#Region "Funciones y Procedimientos"

    Public Sub New()
        cmd = New SqlCommand
        sqlc = New SqlConnection
    End Sub

#Region "Insertar"

    ''' <summary>
    ''' Returns True only after the insert and its audit entry are committed, and False after a
    ''' rollback. zone, user, company, exento and irp go into the SQL as numeric literals, while the
    ''' text fields go in as parameters.
    ''' </summary>
    Public Function Insertar(ByVal numproveedor As String, ByVal apellido As String, ByVal nombre As String,
                             ByVal dni As String, ByVal ruc As String, ByVal direccion As String, ByVal codzona As Long,
                             ByVal telefono As String, ByVal celular As String, ByVal fax As String, ByVal mail As String,
                             ByVal web As String, ByVal codcuenta As String, ByVal obs As String, ByVal timbrado As String,
                             ByVal validez As String, ByVal exento As Byte, ByVal codtipoflujodet As String,
                             ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codcuenta2 As String, ByVal irp As Byte, ByVal tipoIdentificacion As String) As Boolean

        'DECLARAMOS LAS RUTINAS PARA INSERTAR
        If Val(tipoIdentificacion) = 0 Then tipoIdentificacion = "NULL"
        ' Val gives 0 for "", for non-numeric text and for "0", so all three become the marker
        ' "NULL", which the parameter lines turn into DBNull. For example, codcuenta "" is stored
        ' as NULL, while "12" is stored as 12.
        If Val(codcuenta) = 0 Then codcuenta = "NULL"
        If Val(codcuenta2) = 0 Then codcuenta2 = "NULL"
        If Val(codtipoflujodet) = 0 Then codtipoflujodet = "NULL"

        ' These steps run before the Try, so if opening the connection or starting the transaction
        ' throws, the exception reaches the caller instead of returning False.
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarProveedor")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            'Insertando codigo nuevo en la Tabla
            sql = "DECLARE @CODIGO AS NUMERIC(18) " &
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODPROVEEDOR), 0) + 1 FROM PROVEEDOR) " &
                  "INSERT INTO PROVEEDOR(CODPROVEEDOR, NUMPROVEEDOR, NOMBRE, APELLIDO, NUMCEDULA, RUC, DIRECCION, " &
                  "CODZONA, TELEFONO, CELULAR, FAX, EMAIL, WEB, CODPLANCUENTA, OBSERVACION, CODUSUARIO, CODEMPRESA, " &
                  "FECGRA, NROTIMBRADO, VALIDEZ, EXENTO, CODTIPOFLUJODET, CODPLANCTAANTICIPO,IRP, CODIDENTIFICACION) " &
                  "VALUES(@CODIGO, @NUMPROVEEDOR, @NOMBRE, @APELLIDO, @NUMCEDULA, @RUC" &
                  ", @DIRECCION, " & codzona & ", @TELEFONO, @CELULAR, @FAX, " &
                  "@EMAIL, @WEB, @CODPLANCUENTA, @OBSERVACION, " & codUsuario & ", " & codEmpresa &
                  ", GETDATE(), @NROTIMBRADO, NULL, " & exento & ",@CODTIPOFLUJODET, @CODPLANCTAANTICIPO, " & irp & ",@CODIDENTIFICACION) " & vbCrLf
            ' A Nothing or empty validez compares equal to "" in VB, so the column stays NULL.
            ' Otherwise a second UPDATE in the same batch sets it, and @CODIGO is still in scope
            ' there.
            If validez <> "" Then
                sql &= "UPDATE PROVEEDOR SET VALIDEZ = @VALIDEZ WHERE CODPROVEEDOR = @CODIGO "
                cmd.Parameters.AddWithValue("@VALIDEZ", validez)
            End If

            ' If(x, "") stores a Nothing argument as an empty string, so the parameter always has
            ' a value.
            cmd.Parameters.AddWithValue("@NUMPROVEEDOR", If(numproveedor, ""))
            cmd.Parameters.AddWithValue("@NOMBRE", If(nombre, ""))
            cmd.Parameters.AddWithValue("@APELLIDO", If(apellido, ""))
            cmd.Parameters.AddWithValue("@NUMCEDULA", If(dni, ""))
            cmd.Parameters.AddWithValue("@RUC", If(ruc, ""))
            cmd.Parameters.AddWithValue("@DIRECCION", If(direccion, ""))
            cmd.Parameters.AddWithValue("@TELEFONO", If(telefono, ""))
            cmd.Parameters.AddWithValue("@CELULAR", If(celular, ""))
            cmd.Parameters.AddWithValue("@FAX", If(fax, ""))
            cmd.Parameters.AddWithValue("@EMAIL", If(mail, ""))
            cmd.Parameters.AddWithValue("@WEB", If(web, ""))
            ' The "NULL" marker set at the top becomes DBNull here. Any other text is passed as
            ' typed.
            cmd.Parameters.AddWithValue("@CODPLANCUENTA", If(codcuenta = "NULL", DBNull.Value, CObj(codcuenta)))
            cmd.Parameters.AddWithValue("@OBSERVACION", If(obs, ""))
            cmd.Parameters.AddWithValue("@NROTIMBRADO", If(timbrado, ""))
            cmd.Parameters.AddWithValue("@CODTIPOFLUJODET", If(codtipoflujodet = "NULL", DBNull.Value, CObj(codtipoflujodet)))
            cmd.Parameters.AddWithValue("@CODPLANCTAANTICIPO", If(codcuenta2 = "NULL", DBNull.Value, CObj(codcuenta2)))
            cmd.Parameters.AddWithValue("@CODIDENTIFICACION", If(tipoIdentificacion = "NULL", DBNull.Value, CObj(tipoIdentificacion)))

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            ' The parameters are cleared before the audit call because auditoria receives this
            ' same cmd.
            cmd.Parameters.Clear()

            ' The flags 1, 0, 0 mark an insert; Modificar passes 0, 1, 0 and Eliminar 0, 0, 1. The
            ' cmd handed over is still bound to myTrans.
            auditoria.InsertarTabla("Proveedor",
                                    "Codigo = " & numproveedor & " DNI = " & dni & " RUC = " & ruc,
                                    apellido & " " & nombre,
                                    1, 0, 0, codUsuario, codEmpresa, cmd)
            ' The commit comes after the audit call, so if InsertarTabla throws, the Catch rolls
            ' back the supplier row as well.
            myTrans.Commit()
            Return True

            'Valores de retorno
        Catch ex As Exception
            ' If the rollback itself fails while the transaction still has a connection, the
            ' method returns False without a message. Otherwise it goes on to show the original
            ' error.
            Try
                myTrans.Rollback("InsertarProveedor")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            ' The caller only gets False, and the error text is shown to the user in a message
            ' box.
            MsgBox(ex.ToString)
            Return False
        Finally
            ' This clears parameters again on the error path, where the earlier Clear may not have
            ' run.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' The quick entry (ProveedorRapido): code, names, DNI, RUC, address, phones and timbrado,
    ''' saved through Insertar with no zone, accounts or identification type.
    ''' </summary>
    Public Function InsertarRapido(ByVal numproveedor As String, ByVal apellido As String, ByVal nombre As String,
                                   ByVal dni As String, ByVal ruc As String, ByVal direccion As String,
                                   ByVal telefono As String, ByVal celular As String,
                                   ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal timbrado As String, ByVal validez As String) As Boolean
        ' Passing "" for the accounts, flow and identification type makes Insertar store NULL for
        ' them, since Val("") is 0. The zone is written as the literal 0, not NULL.
        Return Insertar(numproveedor, apellido, nombre, dni, ruc, direccion, 0, telefono, celular, "", "", "", "", "",
                        timbrado, validez, 0, "", codUsuario, codEmpresa, "", 0, "")
    End Function

    ''' <summary>
    ''' The simple entry (ProveedorSimple): code, business name (APELLIDO), RUC, address, phone,
    ''' timbrado and its validity, the supplier account and the second account (CODPLANCTAANTICIPO),
    ''' saved through Insertar.
    ''' </summary>
    Public Function InsertarSimple(ByVal numproveedor As String, ByVal razonSocial As String, ByVal ruc As String,
                                   ByVal direccion As String, ByVal telefono As String, ByVal timbrado As String,
                                   ByVal validez As Date, ByVal codcuenta As Object, ByVal codcuenta2 As Object, ByVal exento As Integer,
                                   ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ' CStr(Val(codcuenta)) gives "15" for "15" and "0" for "", and Insertar then turns "0"
        ' into NULL. validez is always non-empty here, so VALIDEZ is always set. The "/" in the
        ' format is replaced by the current culture's date separator.
        Return Insertar(numproveedor, razonSocial, "", "", ruc, direccion, 0, telefono, "", "", "", "", CStr(Val(codcuenta)), "",
                        timbrado, validez.ToString("dd/MM/yyyy"), CByte(exento), "", codUsuario, codEmpresa, CStr(Val(codcuenta2)), 0, "")
    End Function

#End Region

#Region "Modificar"

    ''' <summary>
    ''' The row is found by codigo (CODPROVEEDOR). NUMPROVEEDOR is not in the SET list, so
    ''' numproveedor is used only in the audit text. The "NULL" marker rules are the same as in
    ''' Insertar.
    ''' </summary>
    Public Function Modificar(ByVal codigo As Long, ByVal numproveedor As String, ByVal apellido As String, ByVal nombre As String,
                              ByVal dni As String, ByVal ruc As String, ByVal direccion As String, ByVal codzona As Long,
                              ByVal telefono As String, ByVal celular As String, ByVal fax As String, ByVal mail As String,
                              ByVal web As String, ByVal codcuenta As String, ByVal obs As String, ByVal timbrado As String,
                              ByVal validez As String, ByVal exento As Byte, ByVal CODTIPOFLUJODET As String,
                              ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codcuenta2 As String, ByVal irp As Byte, ByVal tipoIdentificacion As String) As Boolean
        'DECLARAMOS LAS RUTINAS PARA INSERTAR
        If Val(tipoIdentificacion) = 0 Then tipoIdentificacion = "NULL"
        If Val(codcuenta) = 0 Then codcuenta = "NULL"
        If Val(codcuenta2) = 0 Then codcuenta2 = "NULL"
        If Val(CODTIPOFLUJODET) = 0 Then CODTIPOFLUJODET = "NULL"

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarProveedor")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            'hacemos la sentencia sql
            sql = ""
            ' VALIDEZ is reset to NULL on every update and set again only when validez is given,
            ' so a caller that passes "" clears the stored date.
            sql = "UPDATE PROVEEDOR SET NOMBRE = @NOMBRE, APELLIDO = @APELLIDO, " &
                  "NUMCEDULA = @NUMCEDULA , RUC = @RUC, DIRECCION = @DIRECCION, " &
                  "CODZONA = " & codzona & " , TELEFONO = @TELEFONO, CELULAR = @CELULAR, " &
                  "FAX = @FAX, EMAIL = @EMAIL, WEB = @WEB, " &
                  "CODPLANCUENTA = @CODPLANCUENTA, OBSERVACION = @OBSERVACION, " &
                  "CODUSUARIO = " & codUsuario & ", CODEMPRESA = " & codEmpresa & ", FECGRA = GETDATE(), " &
                  "NROTIMBRADO = @NROTIMBRADO, VALIDEZ = NULL, EXENTO = " & exento & ", IRP = " & irp &
                  " , CODTIPOFLUJODET = @CODTIPOFLUJODET, codplanctaanticipo = @CODPLANCTAANTICIPO , CODIDENTIFICACION = @CODIDENTIFICACION " & vbCrLf &
                  "WHERE CODPROVEEDOR = " & codigo & ""
            If validez <> "" Then
                sql &= "UPDATE PROVEEDOR SET VALIDEZ = @VALIDEZ WHERE CODPROVEEDOR = " & codigo & " "
                cmd.Parameters.AddWithValue("@VALIDEZ", validez)
            End If

            cmd.Parameters.AddWithValue("@NOMBRE", If(nombre, ""))
            cmd.Parameters.AddWithValue("@APELLIDO", If(apellido, ""))
            cmd.Parameters.AddWithValue("@NUMCEDULA", If(dni, ""))
            cmd.Parameters.AddWithValue("@RUC", If(ruc, ""))
            cmd.Parameters.AddWithValue("@DIRECCION", If(direccion, ""))
            cmd.Parameters.AddWithValue("@TELEFONO", If(telefono, ""))
            cmd.Parameters.AddWithValue("@CELULAR", If(celular, ""))
            cmd.Parameters.AddWithValue("@FAX", If(fax, ""))
            cmd.Parameters.AddWithValue("@EMAIL", If(mail, ""))
            cmd.Parameters.AddWithValue("@WEB", If(web, ""))
            cmd.Parameters.AddWithValue("@CODPLANCUENTA", If(codcuenta = "NULL", DBNull.Value, CObj(codcuenta)))
            cmd.Parameters.AddWithValue("@OBSERVACION", If(obs, ""))
            cmd.Parameters.AddWithValue("@NROTIMBRADO", If(timbrado, ""))
            cmd.Parameters.AddWithValue("@CODTIPOFLUJODET", If(CODTIPOFLUJODET = "NULL", DBNull.Value, CObj(CODTIPOFLUJODET)))
            cmd.Parameters.AddWithValue("@CODPLANCTAANTICIPO", If(codcuenta2 = "NULL", DBNull.Value, CObj(codcuenta2)))
            cmd.Parameters.AddWithValue("@CODIDENTIFICACION", If(tipoIdentificacion = "NULL", DBNull.Value, CObj(tipoIdentificacion)))

            'ejecutamos la sentencia
            cmd.CommandText = sql
            ' The affected-row count is not checked, so a codigo that matches no row still commits
            ' and returns True.
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' The audit entry is written inside the same transaction as the update, with the
            ' modify flag set.
            auditoria.InsertarTabla("Proveedor",
                                    "Codigo = " & numproveedor & " DNI = " & dni & " RUC = " & ruc,
                                    apellido & " " & nombre,
                                    0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                ' Rollback and message handling work as in Insertar, using this method's
                ' transaction name.
                myTrans.Rollback("ModificarProveedor")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            MsgBox(ex.ToString)
            Return False
        Finally
            ' Clears the parameters on the error path too, so the next call on this instance
            ' starts with none.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

#End Region

#Region "Eliminar"

    ''' <summary>
    ''' Deletes by codigo. The other arguments only build the audit text.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, ByVal numproveedor As String,
                             ByVal dni As String, ByVal ruc As String, ByVal apellido As String, ByVal nombre As String,
                             ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        'Abrir la conexion a la base.
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarProveedor")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            'hacemos la sentencia sql
            sql = ""
            sql = "DELETE FROM PROVEEDOR WHERE CODPROVEEDOR = " & codigo & " "

            'ejecutamos la sentencia
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            ' The delete flag is set, and the cmd passed still carries myTrans, so the audit entry
            ' and the delete commit or roll back together.
            auditoria.InsertarTabla("Proveedor",
                                   "Codigo = " & numproveedor & " DNI = " & dni & " RUC = " & ruc,
                                   apellido & " " & nombre,
                                   0, 0, 1, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True

            'Valores de retorno
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarProveedor")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            ' Unlike Insertar and Modificar, a failure here shows no message and only returns
            ' False.
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

#End Region

#Region "Cuentas bancarias"

    ' A supplier's bank accounts (CUENTABANCARIAPROVEEDOR), kept by ProveedorCuenta. The callers
    ' give no user, so these writes have no audit entry.

    Public Function InsertarDetCuenta(ByVal codBanco As Object, ByVal codProveedor As Object, ByVal numCuenta As String,
                                      ByVal codMoneda As Object, ByVal porDefecto As Integer, ByVal codEmpresa As Long) As Boolean
        ' The statement and parameters are left in the shared sql and cmd for EjecutarDetCuenta.
        ' Val returns Double, so the code values are sent as floating-point parameters; for
        ' example, "7" is sent as 7.
        sql = "INSERT INTO CUENTABANCARIAPROVEEDOR(CODBANCO, CODPROVEEDOR, NUMCUENTA, CODMONEDA, PORDEFECTO, CODEMPRESA) " &
              "VALUES(@CODBANCO, @CODPROVEEDOR, @NUMCUENTA, @CODMONEDA, @PORDEFECTO, @CODEMPRESA)"
        cmd.Parameters.AddWithValue("@CODBANCO", Val(codBanco))
        cmd.Parameters.AddWithValue("@CODPROVEEDOR", Val(codProveedor))
        ' The number is trimmed here and in ModificarDetCuenta and EliminarDetCuenta, so " 123 "
        ' is stored as "123" and the later lookups still match it.
        cmd.Parameters.AddWithValue("@NUMCUENTA", If(numCuenta, "").Trim)
        cmd.Parameters.AddWithValue("@CODMONEDA", Val(codMoneda))
        ' Stored as given. The grid query shows 'SI' only for 1.
        cmd.Parameters.AddWithValue("@PORDEFECTO", porDefecto)
        cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
        Return EjecutarDetCuenta("InsertarDetCuenta")
    End Function

    ''' <summary>The account found by its former bank, supplier and number takes the new values.</summary>
    Public Function ModificarDetCuenta(ByVal codBanco As Object, ByVal codProveedor As Object, ByVal numCuenta As String,
                                       ByVal codMoneda As Object, ByVal porDefecto As Integer, ByVal codEmpresa As Long,
                                       ByVal codBancoAnterior As Long, ByVal codProveedorAnterior As Object, ByVal numCuentaAnterior As String) As Boolean
        ' CODEMPRESA appears only in the WHERE clause, so an account never moves to another
        ' company. The former bank, supplier and number pick the row.
        sql = "UPDATE CUENTABANCARIAPROVEEDOR SET CODBANCO = @CODBANCO, CODPROVEEDOR = @CODPROVEEDOR, NUMCUENTA = @NUMCUENTA, " &
              "CODMONEDA = @CODMONEDA, PORDEFECTO = @PORDEFECTO " &
              "WHERE CODBANCO = @CODBANCOANT AND CODPROVEEDOR = @CODPROVEEDORANT AND NUMCUENTA = @NUMCUENTAANT AND CODEMPRESA = @CODEMPRESA"
        cmd.Parameters.AddWithValue("@CODBANCO", Val(codBanco))
        cmd.Parameters.AddWithValue("@CODPROVEEDOR", Val(codProveedor))
        cmd.Parameters.AddWithValue("@NUMCUENTA", If(numCuenta, "").Trim)
        cmd.Parameters.AddWithValue("@CODMONEDA", Val(codMoneda))
        cmd.Parameters.AddWithValue("@PORDEFECTO", porDefecto)
        cmd.Parameters.AddWithValue("@CODBANCOANT", codBancoAnterior)
        cmd.Parameters.AddWithValue("@CODPROVEEDORANT", Val(codProveedorAnterior))
        cmd.Parameters.AddWithValue("@NUMCUENTAANT", If(numCuentaAnterior, "").Trim)
        cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
        ' Returns False, with nothing committed, unless exactly one row matched the former key.
        Return EjecutarDetCuenta("ModificarDetCuenta")
    End Function

    ''' <summary>
    ''' Deletes the single account matching bank, supplier, trimmed number and company. Zero or
    ''' several matches roll back and return False.
    ''' </summary>
    Public Function EliminarDetCuenta(ByVal codBanco As Object, ByVal codProveedor As Object, ByVal numCuenta As String, ByVal codEmpresa As Long) As Boolean
        sql = "DELETE FROM CUENTABANCARIAPROVEEDOR " &
              "WHERE CODBANCO = @CODBANCO AND CODPROVEEDOR = @CODPROVEEDOR AND NUMCUENTA = @NUMCUENTA AND CODEMPRESA = @CODEMPRESA"
        cmd.Parameters.AddWithValue("@CODBANCO", Val(codBanco))
        cmd.Parameters.AddWithValue("@CODPROVEEDOR", Val(codProveedor))
        cmd.Parameters.AddWithValue("@NUMCUENTA", If(numCuenta, "").Trim)
        cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
        Return EjecutarDetCuenta("EliminarDetCuenta")
    End Function

    ''' <summary>Runs the statement in sql with cmd's parameters in a transaction of that name; True when one row changed.</summary>
    Private Function EjecutarDetCuenta(ByVal transaccion As String) As Boolean
        ' Here the open and BeginTransaction calls are inside the Try, so a connection failure
        ' returns False like any other error.
        Try
            ser.Abrir(sqlc)
            myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, transaccion)
            cmd.Connection = sqlc
            cmd.Transaction = myTrans
            cmd.CommandText = sql
            ' A count other than 1 is rolled back. For example, an UPDATE matching two rows
            ' changes nothing and returns False.
            If cmd.ExecuteNonQuery() <> 1 Then
                myTrans.Rollback(transaccion)
                Return False
            End If
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                ' myTrans may still hold an earlier, finished transaction if BeginTransaction
                ' threw, so a rollback is attempted only while it has a connection. Any error from
                ' it is ignored.
                If myTrans IsNot Nothing AndAlso myTrans.Connection IsNot Nothing Then myTrans.Rollback(transaccion)
            Catch
            End Try
            Return False
        Finally
            ' The caller added the parameters before this method ran, so clearing them here also
            ' covers the case where opening the connection failed.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>The supplier's number and name (DESPROVEEDOR) for ProveedorCuenta's header.</summary>
    Public Function DsRecorrerDescripcionCuenta(ByVal codProveedor As Object) As DataTable
        ' A new table is created on each call, unlike DsRecorrerDescripcion. There is no Catch, so
        ' query errors reach the caller after the connection is closed. No match gives an empty
        ' table.
        Dim dt As New DataTable("DESCRIPCION")
        ser.Abrir(sqlc)
        ' If NOMBRE or APELLIDO is NULL, the concatenation yields NULL under SQL Server's default
        ' null concatenation setting.
        sql = "SELECT CODPROVEEDOR, RTRIM(NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(NOMBRE) + ' ' + RTRIM(APELLIDO) AS DESPROVEEDOR " &
              "FROM PROVEEDOR WHERE CODPROVEEDOR = @CODPROVEEDOR"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@CODPROVEEDOR", Val(codProveedor))
            da = New SqlDataAdapter(cmd)
            da.Fill(dt)
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' The supplier's accounts for ProveedorCuenta's grid, in its column order: bank code and
    ''' name, account, currency code and name, and the default flag as "SI"/"NO". The table is
    ''' named "Resultado", the grid style's MappingName.
    ''' </summary>
    Public Function CargarProveedorCuentaBancaria(ByVal codProveedor As Object, ByVal codEmpresa As Long) As DataTable
        Dim dt As New DataTable("Resultado")
        ser.Abrir(sqlc)
        ' The LEFT joins keep accounts whose bank or currency row is missing, with NULL names. Any
        ' PORDEFECTO other than 1, including NULL, shows as 'NO'.
        sql = "SELECT CB.CODBANCO, RTRIM(B.DESBANCO) AS DESBANCO, RTRIM(CB.NUMCUENTA) AS NUMCUENTA, CB.CODMONEDA, " &
              "RTRIM(M.DESMONEDA) AS DESMONEDA, CASE WHEN CB.PORDEFECTO = 1 THEN 'SI' ELSE 'NO' END AS PORDEFECTO " &
              "FROM CUENTABANCARIAPROVEEDOR CB LEFT OUTER JOIN BANCO B ON B.CODBANCO = CB.CODBANCO " &
              "LEFT OUTER JOIN MONEDA M ON M.CODMONEDA = CB.CODMONEDA " &
              "WHERE CB.CODPROVEEDOR = @CODPROVEEDOR AND CB.CODEMPRESA = @CODEMPRESA ORDER BY B.DESBANCO, CB.NUMCUENTA"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@CODPROVEEDOR", Val(codProveedor))
            cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
            da = New SqlDataAdapter(cmd)
            da.Fill(dt)
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return dt
    End Function

#End Region

#Region "Recorrer"

    'recorremos los codigos que han sido dados de alta
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        ' Clearing only the rows keeps the columns from an earlier fill, and Fill adds the new
        ' rows to them.
        dtCodigo.Rows.Clear() 'limpiamos la tabla por las dudas
        ser.Abrir(sqlc)

        'creamos las varibles para trabajar
        da = New SqlDataAdapter

        'hacemos la sentencia sql
        sql = ""
        ' codigo is compared with CODEMPRESA, so the result lists every supplier code of that
        ' company.
        sql = "SELECT CODPROVEEDOR FROM PROVEEDOR WHERE CODEMPRESA = " & codigo & ""

        'intentamos visualizar esto
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            ' Errors are swallowed, and the table is returned with whatever was filled, possibly
            ' nothing.
            da.Fill(dtCodigo)

        Catch ex As Exception
        Finally
            'cerramos la conexion
            ser.Cerrar(sqlc) ' cerramos la conexión.
        End Try

        'retornamos la tabla de datos resultante
        Return dtCodigo

    End Function

    'recorremos las descripciones de las clases
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear() 'limpiamos la tabla por las dudas
        ser.Abrir(sqlc)

        'hacemos la sentencia sql
        sql = ""
        ' The ISNULL defaults are what the form gets when a link is missing: zone 0 and '',
        ' account 0 and ' ', identification 0 and 'NO ASIGNADO', and VALIDEZ as style 103 text or
        ' ''. An account read as 0 and passed back to Modificar becomes Val("0") = 0, so it is
        ' stored as NULL again.
        sql = "SELECT P.CODPROVEEDOR AS CODPROVEEDOR, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(P.NOMBRE) AS NOMBRE, " &
                "RTRIM(P.APELLIDO) AS APELLIDO, RTRIM(P.NUMCEDULA) AS NUMCEDULA, RTRIM(P.RUC) AS RUC, " &
                "ISNULL(RTRIM(P.DIRECCION), ' ') AS DIRECCION, RTRIM(P.TELEFONO) AS TELEFONO, " &
                "RTRIM(P.CELULAR) AS CELULAR, RTRIM(P.FAX) AS FAX, ISNULL(RTRIM(P.EMAIL), ' ') AS EMAIL, " &
                "ISNULL(RTRIM(P.WEB), ' ') AS WEB, ISNULL(Z.CODZONA, 0) AS CODZONA, ISNULL(RTRIM(Z.NUMZONA), '') AS NUMZONA, " &
                "ISNULL(RTRIM(Z.DESZONA), '') AS DESZONA, ISNULL(PC.CODPLANCUENTA, 0) AS CUENTAPROVEEDOR, " &
                "ISNULL(RTRIM(PC.NUMPLANCUENTA), ' ') AS NUMCUENTAPROVEEDOR, ISNULL(RTRIM(PC.DESPLANCUENTA), ' ') AS DESCUENTAPROVEEDOR, " &
                "RTRIM(P.OBSERVACION) AS OBSERVACION, RTRIM(P.NROTIMBRADO) AS TIMBRADO, ISNULL(CONVERT(VARCHAR(10),P.VALIDEZ,103),'') AS VALIDEZ, " &
                " ISNULL(P.EXENTO,0) AS EXENTO ,ISNULL(P.IRP,0) AS IRP , ISNULL(P.CODTIPOFLUJODET,0) AS CODTIPOFLUJODET " &
                " , ISNULL((TID.CODIDENTIFICACION), 0) AS TIPOIDENTIFICACION, RTRIM(isnull(TID.DESCRIPCION,'NO ASIGNADO')) AS DESCRIPCION " & vbCrLf &
                "FROM PROVEEDOR P LEFT OUTER JOIN ZONA Z ON P.CODZONA = Z.CODZONA LEFT OUTER JOIN " &
                "PLANCUENTAS PC ON P.CODPLANCUENTA = PC.CODPLANCUENTA LEFT OUTER JOIN TIPOIDENTIFICACION TID ON P.CODIDENTIFICACION = TID.CODIDENTIFICACION " & vbCrLf &
                "WHERE P.CODPROVEEDOR = " & codigo & " "

        'intentamos visualizar esto
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)

            da.Fill(dtDescripcion)
        Catch ex As Exception
            ' On error the user sees the message, and the caller gets the table, which may be
            ' empty.
            MsgBox(ex.ToString)
        Finally
            'cerramos la conexion
            ser.Cerrar(sqlc) ' cerramos la conexión.
        End Try

        'retornamos la tabla de datos resultante
        Return dtDescripcion
    End Function

    Public Function Zona(ByVal codEmpresa As Long) As DataTable
        dtZona.Rows.Clear() 'limpiamos la tabla por las dudas

        ser.Abrir(sqlc)

        sql = ""
        ' The INNER joins leave out any zone without a complete city, department and country
        ' chain. DESCRIPCION reads as zone / country / department / city, sorted by zone name.
        sql = "SELECT (RTRIM(Z.DESZONA)+' / '+RTRIM(P.DESPAIS)+' / '+RTRIM(D.DESDEPARTAMENTO)+' / '+RTRIM(C.DESCIUDAD)) AS DESCRIPCION, Z.CODZONA AS CODIGO " &
              "FROM ZONA Z " &
              "INNER JOIN CIUDAD C ON Z.CODCIUDAD = C.CODCIUDAD " &
              "INNER JOIN DEPARTAMENTO D ON C.CODDEPARTAMENTO = D.CODDEPARTAMENTO " &
              " INNER JOIN PAIS P ON D.CODPAIS = P.CODPAIS WHERE Z.CODEMPRESA = " & codEmpresa & " ORDER BY Z.DESZONA"

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtZona)
        Catch ex As Exception

        Finally
            ' Errors were swallowed above, so an empty table is the only sign of a failed query.
            ser.Cerrar(sqlc) ' cerramos la conexión.
        End Try

        Return dtZona
    End Function

#End Region

#Region "Adicionales"

    Public Function UltimoNumero(ByVal codEmpresa As Long) As String
        Dim ultimo As Long

        ser.Abrir(sqlc)

        sql = ""
        ' Only NUMPROVEEDOR values that ISNUMERIC accepts are cast and compared numerically. For
        ' example, "15", "A3" and "102" give 102, and a company with no numeric codes gives 0.
        sql = "SELECT ISNULL(MAX(CAST(NUMPROVEEDOR AS NUMERIC(10))), 0) AS ULTIMO " &
              "FROM PROVEEDOR WHERE ISNUMERIC(NUMPROVEEDOR) = 1 AND CODEMPRESA = " & codEmpresa & ""

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                ' The query returns a single row, and its numeric value is converted to Long. The
                ' result stays 0 if the query fails.
                ultimo = dr("ULTIMO")
            End While
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
        ' The Long is converted to text for the caller, so no match returns "0".
        Return ultimo
    End Function

#End Region

#End Region

End Class
