' Reads and writes rows of the ActivoFijo table in SQL Server. Insertar, Modificar and Eliminar
' each open their own connection from BD.ABD, run one statement inside a named ReadCommitted
' transaction, commit, and close the connection in a Finally block. Insertar and Modificar treat
' optional lookup codes the same way: a code of 0 becomes the marker "NULL", which turns into
' DBNull through ValorNumerico, or into the literal NULL keyword where the value is pasted into
' the SQL text. The two Ds methods fill and return a DataSet without a transaction. One lists
' asset codes for a company; the other returns one asset with the number and description of every
' lookup it references. Each call overwrites the connection, transaction, adapter and dataset held
' in instance fields, so calls on one instance have to run one at a time.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient

''' <summary>
''' Every public method takes all its inputs as arguments and opens a fresh connection, so an
''' instance needs no setup before a call and no call depends on an earlier one.
''' </summary>
Public Class ActivoFijo
    ''' <summary>
    ''' Holds the last SQL text built by Insertar, Eliminar, Modificar or DsRecorrerDescripcion.
    ''' DsRecorrerCodigo passes its query straight to the adapter and leaves this field as it was.
    ''' </summary>
    Dim sql As String

    ''' <summary>
    ''' Supplies MaximoMas1, which Insertar calls on the open connection to get the code stored for
    ''' a new row.
    ''' </summary>
    Private sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Insertar, Eliminar and Modificar each declare a local cmd with this same name, so inside
    ''' those methods the name refers to the local command and not to this field.
    ''' </summary>
    Private cmd As SqlCommand
    ''' <summary>
    ''' Each Ds method assigns a new DataSet here and returns it, so a result already handed to a
    ''' caller is not changed by a later call.
    ''' </summary>
    Private ds As DataSet
    Private dr As SqlDataReader
    ''' <summary>
    ''' Set by the Ds methods to the adapter that fills ds; each call replaces it.
    ''' </summary>
    Private da As SqlDataAdapter
    ''' <summary>
    ''' Replaced on every public call by the connection that BD.ABD.Abrir returns. Each method
    ''' closes it before returning, in a Finally block or in the Catch around the zero checks.
    ''' </summary>
    Private cnn As SqlConnection
    ''' <summary>
    ''' Transaction of the current Insertar, Eliminar or Modificar call. The catch blocks use it to
    ''' roll back and to check whether it still has a connection.
    ''' </summary>
    Private myTrans As SqlTransaction
    Private Sentfuncion2 As New Funcion.Cadenas
    ''' <summary>
    ''' Code assigned to a new row by Insertar and returned as its result; it keeps that value after
    ''' the call until the next Insertar.
    ''' </summary>
    Dim codactivo As Long
    Dim strFecha As String
    ''' <summary>
    ''' es-PY culture, honouring user overrides, used by Eliminar to format the current time as text
    ''' and parse it back.
    ''' </summary>
    Dim formato As New System.Globalization.CultureInfo("es-PY", True)
    Dim fecha As Date
    Dim b As Date

    ''' <summary>
    ''' Turns a text argument into a parameter value. Nothing, or text that reads NULL in any letter
    ''' case after trimming, yields DBNull, so the column is stored as SQL NULL; anything else comes
    ''' back trimmed. Examples: " 12 " gives "12", "null" gives DBNull, and "" gives "" rather than
    ''' DBNull. The result is a String, so AddWithValue sends it as text and the server converts it
    ''' to the column's type.
    ''' </summary>
    Private Function ValorNumerico(ByVal valor As String) As Object
        ' The Is Nothing test comes first, so a null argument never reaches Trim. Trim and ToUpper
        ' make " Null " match as well.
        If valor Is Nothing OrElse valor.Trim.ToUpper = "NULL" Then
            Return DBNull.Value
        End If
        Return valor.Trim
    End Function

    ''' <summary>
    ''' Adds one asset row and returns its new code, or 0 when building the parameters, executing or
    ''' committing fails. Lookup codes arrive as numeric text and may be "0" for none. Text fields
    ''' may be Nothing and are then stored as empty strings. The Integer arguments usugra,
    ''' codempresa, codmoneda, codvidautil and codcentro are written into the SQL text as digits;
    ''' the rest go as parameters.
    ''' </summary>
    Public Function Insertar(ByVal usugra As Integer, ByVal codempresa As Integer, ByVal codsucursal As String, _
                 ByVal numactivo As String, ByVal desactivo As String, ByVal fecadquisicion As String, ByVal codmoneda As Integer,
                 ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal cuentaactivo As String, ByVal cuentadeprecia As String, ByVal codvidautil As Integer,
                 ByVal costo As String, ByVal cohefiactual As String, ByVal codproveedor As Integer, ByVal codcomprobante As String, ByVal numcomprobante As String,
                 ByVal codcentro As Integer, ByVal codcategoriaactivo As String, ByVal codSubcategoriaactivo As String, ByVal Medida As String, ByVal codMaterial As String,
                 ByVal codcoloractivo As String, ByVal codMarca As String, ByVal codModeloActivo As String, ByVal NROSERIE As String, ByVal codEstadoProducto As String, ByVal OBS As String,
                 ByVal CodPiso As String, ByVal CodDepartamento As String, ByVal Fechainventario As String, ByVal Modelo As String) As Integer

        ' The New SqlConnection is replaced at once by the connection Abrir returns, and that is
        ' the connection used and closed below.
        cnn = New SqlConnection
        Dim cm As New BD.ABD
        cnn = cm.Abrir
        ' The command is created on the same connection, so it can join the transaction started on
        ' it further down.
        Dim cmd As SqlCommand = cnn.CreateCommand

        ' The code is obtained before the transaction starts and before the zero checks. The same
        ' value is written as codActivo in VALUES and returned on success.
        codactivo = sentFuncion.MaximoMas1("codactivo", "ActivoFijo", cnn)

        ' Each code argument is compared with 0 by late-bound conversion, so it must be numeric
        ' text. An empty or non-numeric string throws InvalidCastException here; the connection is
        ' closed and the exception passes on to the caller.
        ' A "0" becomes the marker "NULL", which ValorNumerico later turns into DBNull.
        Dim proveedor As String
        ' No transaction exists yet at this point, so closing the connection in the Catch is the
        ' only cleanup a failure in these checks needs.
        Try
        ' Example: codsucursal "0" becomes "NULL", and ValorNumerico later sends DBNull. "3" stays
        ' "3" and is sent as that text.
        If codsucursal = 0 Then
            codsucursal = "NULL"
        End If

        If codactivo = 0 Then
            codactivo = "NULL"
        End If

        If codcomprobante = 0 Then
            codcomprobante = "NULL"
        End If

        If codcategoriaactivo = 0 Then
            codcategoriaactivo = "NULL"
        End If

        If codSubcategoriaactivo = 0 Then
            codSubcategoriaactivo = "NULL"
        End If

        If codMaterial = 0 Then
            codMaterial = "NULL"
        End If

        If codcoloractivo = 0 Then
            codcoloractivo = "NULL"
        End If

        If codMarca = 0 Then
            codMarca = "NULL"
        End If

        If codModeloActivo = 0 Then
            codModeloActivo = "NULL"
        End If

        If codEstadoProducto = 0 Then
            codEstadoProducto = "NULL"
        End If

        If CodDepartamento = 0 Then
            CodDepartamento = "NULL"
        End If

        ' codproveedor is an Integer that goes into the SQL text, so its none case uses the
        ' keyword NULL instead of a parameter. Example: 15 writes 15 into VALUES, and 0 writes
        ' NULL.
        proveedor = CStr(codproveedor)
        If codproveedor = 0 Then
            proveedor = "NULL"
        End If

        If CodPiso = 0 Then
            CodPiso = "NULL"
        End If
        Catch
            cnn.Close()
            Throw
        End Try

        ' Named transaction with ReadCommitted isolation; the catch block passes the same name to
        ' Rollback. From here on the Finally below closes the connection.
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ActivoFijoInsertar")
        ' SqlClient requires a command on a connection that has a pending local transaction to
        ' carry that transaction, or ExecuteNonQuery throws. Hence both assignments are made
        ' before execution.
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try

            ' The column list and the VALUES list must stay in the same order. There are 34
            ' columns, matched to values by position, so adding or moving a column means editing
            ' both lists.
            sql = ""
            sql = "INSERT INTO ActivoFijo("
            sql = sql & "codusuario, "
            sql = sql & "codempresa, "
            sql = sql & "codsucursal, "
            sql = sql & "codActivo, "
            sql = sql & " codmoneda, "
            sql = sql & "cotizacion1, "
            sql = sql & "cotizacion2, "
            sql = sql & "cuentaactivo, "
            sql = sql & "cuentadeprecia, "
            sql = sql & "codvidautil, "
            sql = sql & " numactivo, "
            sql = sql & "desactivo, "
            sql = sql & "fecadquisicion, "
            sql = sql & "costo, "
            sql = sql & "cohefiactual, "
            sql = sql & "codproveedor, "
            sql = sql & " codcomprobante, "
            sql = sql & "numcomprobante, "
            sql = sql & "codcentro, "
            sql = sql & "fecgra, "
            sql = sql & "codcategoriaactivo, "
            sql = sql & " codsubcategoriaactivo, "
            sql = sql & "medida, "
            sql = sql & "codmaterial, "
            sql = sql & "codcoloractivo, "
            sql = sql & "codmarca, "
            sql = sql & " codmodeloactivo, "
            sql = sql & "NROSERIE, "
            sql = sql & "codestadoproducto, "
            sql = sql & "OBS, "
            sql = sql & "codpiso, "
            sql = sql & "coddepartamento, "
            sql = sql & "fechainventario, "
            sql = sql & "modelo) "
            ' The first values mix digits pasted from Integer arguments with parameters. Example:
            ' usugra 2, codempresa 1 and codactivo 57 give "VALUES (2,1, @codsucursal, 57, ".
            sql = sql & " VALUES (" & usugra & "," & codempresa & ", @codsucursal, " & codactivo & ", "
            sql = sql & " " & codmoneda & ", @cotizacion1, "
            sql = sql & " @cotizacion2, "
            ' codvidautil is pasted as digits between parameters. Example: 5 gives "@cuentaactivo,
            ' @cuentadeprecia, 5, ".
            sql = sql & " @cuentaactivo, @cuentadeprecia, " & codvidautil & ", "
            sql = sql & " @numactivo, @desactivo, @fecadquisicion, "
            ' proveedor holds either digits or the keyword NULL from the check above, so this slot
            ' needs no parameter.
            sql = sql & " @costo, @cohefiactual, " & proveedor & ", @codcomprobante, "
            ' codcentro is pasted as digits. It has no zero check, so 0 is stored as 0, not NULL.
            sql = sql & " @numcomprobante, " & codcentro & ", "
            ' fecgra travels as a date parameter, so no date text has to be read by the server.
            sql = sql & " @fecgra , @codcategoriaactivo, @codsubcategoriaactivo, "
            sql = sql & " @medida, @codmaterial, @codcoloractivo, @codmarca, @codmodeloactivo, "
            sql = sql & " @nroserie , @codestadoproducto , "
            sql = sql & " @obs , "
            sql = sql & " @codpiso, "
            sql = sql & " @coddepartamento , @fechainventario, @modelo )"
            ' Parameters are bound by name, so the AddWithValue calls below need not follow the
            ' column order. Every @name in the text must have exactly one parameter, or execution
            ' fails and the method returns 0.
            cmd.CommandText = sql
            ' Amounts and account codes go through ValorNumerico: Nothing or "NULL" stores SQL
            ' NULL, and any other value is sent as trimmed text for the server to convert.
            cmd.Parameters.AddWithValue("@cotizacion1", ValorNumerico(cotizacion1))
            cmd.Parameters.AddWithValue("@cotizacion2", ValorNumerico(cotizacion2))
            cmd.Parameters.AddWithValue("@cuentaactivo", ValorNumerico(cuentaactivo))
            cmd.Parameters.AddWithValue("@cuentadeprecia", ValorNumerico(cuentadeprecia))
            ' Free-text fields use If(x, "") so that Nothing becomes an empty string, not NULL.
            ' The dates fecadquisicion and Fechainventario follow the same rule and reach the
            ' server as text.
            cmd.Parameters.AddWithValue("@numactivo", If(numactivo, ""))
            cmd.Parameters.AddWithValue("@desactivo", If(desactivo, ""))
            cmd.Parameters.AddWithValue("@fecadquisicion", If(fecadquisicion, ""))
            cmd.Parameters.AddWithValue("@costo", ValorNumerico(costo))
            cmd.Parameters.AddWithValue("@cohefiactual", ValorNumerico(cohefiactual))
            cmd.Parameters.AddWithValue("@numcomprobante", If(numcomprobante, ""))
            ' These are the codes normalised above: a "NULL" set by a zero check becomes DBNull
            ' here, and any other code is sent as trimmed text.
            cmd.Parameters.AddWithValue("@codsucursal", ValorNumerico(codsucursal))
            cmd.Parameters.AddWithValue("@codcomprobante", ValorNumerico(codcomprobante))
            cmd.Parameters.AddWithValue("@codcategoriaactivo", ValorNumerico(codcategoriaactivo))
            cmd.Parameters.AddWithValue("@codsubcategoriaactivo", ValorNumerico(codSubcategoriaactivo))
            cmd.Parameters.AddWithValue("@codmaterial", ValorNumerico(codMaterial))
            cmd.Parameters.AddWithValue("@codcoloractivo", ValorNumerico(codcoloractivo))
            cmd.Parameters.AddWithValue("@codmarca", ValorNumerico(codMarca))
            cmd.Parameters.AddWithValue("@codmodeloactivo", ValorNumerico(codModeloActivo))
            cmd.Parameters.AddWithValue("@codestadoproducto", ValorNumerico(codEstadoProducto))
            cmd.Parameters.AddWithValue("@codpiso", ValorNumerico(CodPiso))
            cmd.Parameters.AddWithValue("@coddepartamento", ValorNumerico(CodDepartamento))
            cmd.Parameters.AddWithValue("@medida", If(Medida, ""))
            cmd.Parameters.AddWithValue("@nroserie", If(NROSERIE, ""))
            cmd.Parameters.AddWithValue("@obs", If(OBS, ""))
            cmd.Parameters.AddWithValue("@fechainventario", If(Fechainventario, ""))
            cmd.Parameters.AddWithValue("@modelo", If(Modelo, ""))

            ' Now is the local time of the machine running this code, sent as a DateTime
            ' parameter.
            cmd.Parameters.AddWithValue("@fecgra", Now)

            ' The affected-row count is not read; success is judged only by the absence of an
            ' exception.
            cmd.ExecuteNonQuery()
            ' The code is returned only after Commit succeeds, so a non-zero result means the row
            ' was stored.
            myTrans.Commit()
            Return codactivo
        Catch ex As Exception
            Try
                ' Rolls back the named transaction. A SqlException from Rollback is caught below,
                ' but other exception types from Rollback leave the method.
                myTrans.Rollback("ActivoFijoInsertar")
            Catch exRollback As SqlException
                ' If the rollback fails while the transaction still has a connection, 0 is
                ' returned here; otherwise control falls through to the same 0 below, so the
                ' result is 0 either way.
                If Not myTrans.Connection Is Nothing Then
                    Return 0
                End If
            End Try
            Return 0
        Finally
            ' Runs after every Return above, so the connection is closed on success and failure
            ' alike.
            cnn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Deletes the asset whose codActivo equals the trimmed key text within the given company.
    ''' Returns True once the delete commits and False on any failure. True does not mean a row
    ''' existed, since the affected-row count is not checked. A Nothing key makes Trim throw inside
    ''' the Try, which rolls back and returns False.
    ''' </summary>
    Public Function Eliminar(ByVal valor_de_la_clave_primaria As String, ByVal codigo_empresa As Integer) As Boolean
        cnn = New SqlConnection
        Dim cm As New BD.ABD
        cnn = cm.Abrir
        Dim cmd As SqlCommand = cnn.CreateCommand

        ' Formats Now with the es-PY culture and parses the text back with the same culture, so b
        ' holds the current time without fractions of a second. strFecha then receives b converted
        ' to text with the thread's current culture.
        b = Date.Parse(Now.ToString(formato), formato)
        strFecha = b

        ' Same named-transaction pattern as Insertar, under the name ActivoFijoEliminar that the
        ' catch block rolls back.
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ActivoFijoEliminar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' The key goes as a parameter and the company code as digits. Example: key " 57 " with
            ' company 1 gives "codActivo = @codActivo and codempresa = 1", with @codActivo set to
            ' "57".
            sql = "DELETE FROM ActivoFijo WHERE codActivo = @codActivo and " & " codempresa = " & codigo_empresa & ""
            cmd.CommandText = sql
            ' The value is text, so the server converts it when comparing with codActivo. If that
            ' conversion fails, the error is caught below and False is returned.
            cmd.Parameters.AddWithValue("@codActivo", valor_de_la_clave_primaria.Trim)

            cmd.ExecuteNonQuery()
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                ' A SqlException from Rollback is caught here, and both paths after it return
                ' False.
                myTrans.Rollback("ActivoFijoEliminar")
            Catch exRollback As SqlException
                If Not myTrans.Connection Is Nothing Then

                    Return False
                End If
            End Try
            Return False
        Finally
            ' Runs for both returns, so the connection is closed whether the delete committed or
            ' not.
            cnn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Overwrites every stored column of the asset whose code is codActivo and returns True once
    ''' the update commits, or False on a failure after the zero checks. Unlike in Insertar,
    ''' codsucursal is an Integer here and is mapped to DBNull directly at its parameter. The WHERE
    ''' clause matches on codActivo alone; codempresa is written as a column value, not used as a
    ''' filter.
    ''' </summary>
    Public Function Modificar(ByVal usugra As Integer, ByVal codempresa As Integer,
                  ByVal codsucursal As Integer, ByVal codActivo As Integer,
                  ByVal numactivo As String, ByVal desactivo As String,
                  ByVal fecadquisicion As String, ByVal codmoneda As Integer, ByVal cotizacion1 As String,
                  ByVal cotizacion2 As String, ByVal cuentaactivo As String, ByVal cuentadeprecia As String,
                  ByVal codvidautil As Integer, ByVal costo As String, ByVal cohefiactual As String,
                  ByVal codproveedor As Integer, ByVal codcomprobante As String, ByVal numcomprobante As String,
                  ByVal codcentro As Integer,
                  ByVal codcategoriaactivo As String, ByVal codsubcategoriaactivo As String, ByVal Medida As String,
                  ByVal Codmaterial As String, ByVal codcoloractivo As String, ByVal codmarca As String,
                  ByVal codmodeloactivo As String, ByVal NROSERIE As String, ByVal codEstadoProducto As String,
                  ByVal OBS As String, ByVal codpiso As String, ByVal Coddepartamento As String, ByVal Fechainventario As String, ByVal Modelo As String) As Boolean

        cnn = New SqlConnection
        Dim cm As New BD.ABD
        cnn = cm.Abrir
        Dim cmd As SqlCommand = cnn.CreateCommand

        ' The transaction starts before the zero checks. If one of those checks throws, the Catch
        ' closes the connection while the transaction is still pending, and Close rolls it back.
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ActivoFijoModificar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Dim proveedor As String
        ' Same text-to-zero comparison as in Insertar: each String code must be numeric text, and
        ' "0" becomes "NULL" for ValorNumerico.
        Try
        If codActivo = 0 Then
            codActivo = "NULL"
        End If

        If codcomprobante = 0 Then
            codcomprobante = "NULL"
        End If

        If codcategoriaactivo = 0 Then
            codcategoriaactivo = "NULL"
        End If

        If codsubcategoriaactivo = 0 Then
            codsubcategoriaactivo = "NULL"
        End If

        If Codmaterial = 0 Then
            Codmaterial = "NULL"
        End If

        If codcoloractivo = 0 Then
            codcoloractivo = "NULL"
        End If

        If codmarca = 0 Then
            codmarca = "NULL"
        End If

        If codmodeloactivo = 0 Then
            codmodeloactivo = "NULL"
        End If

        If codEstadoProducto = 0 Then
            codEstadoProducto = "NULL"
        End If

        If Coddepartamento = 0 Then
            Coddepartamento = "NULL"
        End If

        ' As in Insertar, the provider code is pasted into the SQL, so 0 becomes the keyword NULL.
        ' Example: 0 gives "CODPROVEEDOR = NULL, ".
        proveedor = CStr(codproveedor)
        If codproveedor = 0 Then
            proveedor = "NULL"
        End If

        If codpiso = 0 Then
            codpiso = "NULL"
        End If
        Catch
            cnn.Close()
            Throw
        End Try


        Try
            sql = ""
            ' The SET list follows Insertar's column order without codActivo. The Integer
            ' arguments and proveedor are pasted as text; the rest are parameters. Example:
            ' codActivo 57 ends the statement with " WHERE CODActivo = 57 ".
            sql = "UPDATE ActivoFijo SET " & _
                  "CODUSUARIO=" & usugra & ", " &
                  "CODEMPRESA=" & codempresa & ", " &
                  "CODSUCURSAL = @codsucursal, " &
                  "CODMONEDA = " & codmoneda & " , " &
                  " COTIZACION1 = @cotizacion1, " &
                  " COTIZACION2 = @cotizacion2, " &
                  " COSTO = @costo, " &
                  " COHEFIACTUAL = @cohefiactual, " &
                  "CUENTAACTIVO = @cuentaactivo, " &
                  "CUENTADEPRECIA = @cuentadeprecia, " &
                  "CODVIDAUTIL = " & codvidautil & ", " &
                  "NUMACTIVO = @numactivo, " &
                  "DESACTIVO = @desactivo, " &
                  "FECADQUISICION = @fecadquisicion , " &
                  "CODPROVEEDOR = " & proveedor & ", " &
                  "CODCOMPROBANTE = @codcomprobante, " &
                  "NUMCOMPROBANTE = @numcomprobante, " &
                  "CODCENTRO = " & codcentro & ", " &
                  "FECGRA = @fecgra, " &
                  "Codcategoriaactivo = @codcategoriaactivo, " &
                  "codsubcategoriaactivo = @codsubcategoriaactivo, " &
                  "Medida = @medida, " &
                  "codmaterial = @codmaterial, " &
                  "codcoloractivo = @codcoloractivo, " &
                  "codmarca = @codmarca, " &
                  "codmodeloactivo = @codmodeloactivo, " &
                  "NROSERIE = @nroserie, " &
                  "codestadoproducto = @codestadoproducto, " &
                  "OBS = @obs, " &
                  "codpiso = @codpiso, " &
                  "coddepartamento = @coddepartamento, " &
                  "Fechainventario = @fechainventario, " &
                  "Modelo = @modelo " &
                  " WHERE CODActivo = " & codActivo & " "
            ' Parameters are bound by name as in Insertar. Each @name in the SET list has one
            ' AddWithValue below, and a missing one makes execution fail and return False.
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@cotizacion1", ValorNumerico(cotizacion1))
            cmd.Parameters.AddWithValue("@cotizacion2", ValorNumerico(cotizacion2))
            cmd.Parameters.AddWithValue("@costo", ValorNumerico(costo))
            cmd.Parameters.AddWithValue("@cohefiactual", ValorNumerico(cohefiactual))
            cmd.Parameters.AddWithValue("@cuentaactivo", ValorNumerico(cuentaactivo))
            cmd.Parameters.AddWithValue("@cuentadeprecia", ValorNumerico(cuentadeprecia))
            cmd.Parameters.AddWithValue("@numactivo", If(numactivo, ""))
            cmd.Parameters.AddWithValue("@desactivo", If(desactivo, ""))
            cmd.Parameters.AddWithValue("@fecadquisicion", If(fecadquisicion, ""))
            cmd.Parameters.AddWithValue("@numcomprobante", If(numcomprobante, ""))
            cmd.Parameters.AddWithValue("@codcomprobante", ValorNumerico(codcomprobante))
            cmd.Parameters.AddWithValue("@codcategoriaactivo", ValorNumerico(codcategoriaactivo))
            cmd.Parameters.AddWithValue("@codsubcategoriaactivo", ValorNumerico(codsubcategoriaactivo))
            cmd.Parameters.AddWithValue("@codmaterial", ValorNumerico(Codmaterial))
            cmd.Parameters.AddWithValue("@codcoloractivo", ValorNumerico(codcoloractivo))
            cmd.Parameters.AddWithValue("@codmarca", ValorNumerico(codmarca))
            cmd.Parameters.AddWithValue("@codmodeloactivo", ValorNumerico(codmodeloactivo))
            cmd.Parameters.AddWithValue("@codestadoproducto", ValorNumerico(codEstadoProducto))
            cmd.Parameters.AddWithValue("@codpiso", ValorNumerico(codpiso))
            cmd.Parameters.AddWithValue("@coddepartamento", ValorNumerico(Coddepartamento))
            ' codsucursal 0 becomes DBNull; any other value is sent as the integer. CObj gives
            ' both branches of If the type Object, so the Integer case is boxed.
            cmd.Parameters.AddWithValue("@codsucursal", If(codsucursal = 0, DBNull.Value, CObj(codsucursal)))
            cmd.Parameters.AddWithValue("@medida", If(Medida, ""))
            cmd.Parameters.AddWithValue("@nroserie", If(NROSERIE, ""))
            cmd.Parameters.AddWithValue("@obs", If(OBS, ""))
            cmd.Parameters.AddWithValue("@fechainventario", If(Fechainventario, ""))
            cmd.Parameters.AddWithValue("@modelo", If(Modelo, ""))
            ' FECGRA is reset to the current local time on every update.
            cmd.Parameters.AddWithValue("@fecgra", Now)

            ' An update that matches no row, such as one with an unknown codActivo, still commits
            ' and returns True.
            cmd.ExecuteNonQuery()
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ActivoFijoModificar")
            Catch exRollback As SqlException
                If Not myTrans.Connection Is Nothing Then

                    Return False
                End If
            End Try
            Return False
        Finally
            ' Runs after either Return, so the connection is closed in every outcome past the zero
            ' checks.
            cnn.Close()
        End Try

    End Function

    ''' <summary>
    ''' Returns a DataSet with one table of the company's CODActivo values. When detActivoFijo has
    ''' rows, the result is narrowed to the codes in its CodActivoFijo column. With an empty table
    ''' no IN filter is added, and every asset code of the company is returned. Errors from Fill
    ''' reach the caller after the connection is closed.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal cod_empresa As Long, ByVal detActivoFijo As DataTable) As DataSet

        ' Only reads, so no transaction is started; the Finally below closes this connection.
        cnn = New SqlConnection
        Dim acceso As New BD.ABD
        cnn = acceso.Abrir

        da = New SqlDataAdapter

        Dim i As Integer = 0
        Dim Titular As String = ""
        For i = 0 To detActivoFijo.Rows.Count - 1
            ' The first row opens the list; later rows are appended after a comma.
            If i = 0 Then
                Titular = " AND CODACTIVO IN (" & detActivoFijo.Rows(i)("CodActivoFijo")
            Else
                Titular = Titular & ", " & detActivoFijo.Rows(i)("CodActivoFijo")
            End If
        Next

        ' Titular is empty only when the table had no rows, so the parenthesis is closed only when
        ' a list was opened.
        If Titular <> "" Then
            Titular = Titular & ") "
        End If
        ' Example: cod_empresa 1 with rows 3 and 8 gives "SELECT CODActivo FROM ActivoFijo  WHERE
        ' CODEMPRESA = 1  AND CODACTIVO IN (3, 8) ".
        da = New SqlDataAdapter("SELECT CODActivo FROM ActivoFijo " & _
                                " WHERE CODEMPRESA = " & cod_empresa & " " & Titular, cnn)

        ds = New DataSet
        Try
            ' Fill creates the table from the result columns. The Finally closes the connection
            ' whether Fill succeeds or throws.
            da.Fill(ds)
        Finally
            cnn.Close()
        End Try
        Return ds
    End Function

    ''' <summary>
    ''' Returns a DataSet whose one table holds the ActivoFijo rows with code codigo_de_busqueda in
    ''' company codigo_empresa, each with the number and description of every lookup it points to.
    ''' Lookups are scalar subqueries, so a code with no match still comes back, with '' in those
    ''' columns. The join on CENTROCOSTO matches CODCENTRO only, and drops the asset entirely when
    ''' no cost-centre row has that code. The table is empty when no asset matches.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo_de_busqueda As Long, ByVal codigo_empresa As Long) As DataSet
        ' Only reads, so no transaction is used; the Finally below closes this connection.
        cnn = New SqlConnection
        Dim acceso As New BD.ABD
        cnn = acceso.Abrir

        da = New SqlDataAdapter

        ' The batch first declares @Empre as numeric(9), set to the company code, and every
        ' subquery filters its lookup table on it. Each lookup column has one shape: select the
        ' field by company and code, cast it to varchar(40), RTRIM it, then ISNULL to '' when
        ' nothing matches. Text longer than 40 characters is cut, so a 50-character description
        ' returns its first 40. A subquery that finds more than one row makes SQL Server raise an
        ' error, and Fill throws.
        da = New SqlDataAdapter("declare @Empre numeric(9) set @Empre = " & codigo_empresa & "  select A.CODUSUARIO, A.CODEMPRESA, isnull(A.codActivo, 0) as codActivo, " &
                                " RTRIM(A.NUMACTIVO) AS NUMACTIVO, RTRIM(A.DESACTIVO) AS DESACTIVO, " &
                                " isnull(A.cuentaactivo, 0) as cuentaactivo, " &
                                " isnull(A.cuentadeprecia, 0) as cuentadeprecia, " &
                                " isnull(rtrim(cast((SELECT PL.numplancuenta FROM plancuentas PL " &
                                " where PL.codempresa = @Empre " &
                                " and A.cuentaActivo = PL.codplancuenta) as varchar(40))),'') " &
                                " as NUMCUENTAACTIVO, " &
                                " isnull(rtrim(cast((SELECT PL.desplancuenta FROM plancuentas PL " &
                                " where PL.codempresa = @Empre " &
                                " and A.cuentaActivo = PL.codplancuenta) as varchar(40))),'') " &
                                " as DESCUENTAACTIVO, " &
                                " isnull(rtrim(cast((SELECT PL.numplancuenta FROM plancuentas PL " &
                                " where PL.codempresa = @Empre " &
                                " and A.cuentadeprecia = PL.codplancuenta) as varchar(40))),'') " &
                                " as NUMCUENTADEPRECIA, " &
                                " isnull(rtrim(cast((SELECT PL.desplancuenta FROM plancuentas PL " &
                                " where PL.codempresa = @Empre " &
                                " and A.cuentadeprecia = PL.codplancuenta) as varchar(40))),'') " &
                                " as DESCUENTADEPRECIA, " &
                                " isnull(A.codmoneda, 0) as codmoneda, " &
                                " isnull(rtrim(cast((SELECT M.nummoneda FROM moneda M " &
                                " where M.codempresa = @Empre " &
                                " and A.CODMONEDA = M.CODMONEDA) as varchar(40))),'') " &
                                " as NUMMONEDA, " &
                                " isnull(rtrim(cast((SELECT M.desmoneda  FROM moneda M where M.codempresa = @Empre " &
                                " and A.CODMONEDA = M.CODMONEDA) as varchar(40))),'') " &
                                " as DESMONEDA, " &
                                " A.COTIZACION1, A.COTIZACION2, " &
                                " isnull(A.codvidautil, 0) as codvidautil, " &
                                " isnull(rtrim(cast((SELECT V.desvidautil FROM vidautil V " &
                                " where V.codempresa = @Empre " &
                                " and A.CODVIDAUTIL = V.CODVIDAUTIL) as varchar(40))),'') " &
                                " as DESVIDAUTIL, " &
                                " isnull(rtrim(cast((SELECT V.CANTIDADANHO FROM vidautil V " &
                                " where V.codempresa = @Empre " &
                                " and A.CODVIDAUTIL = V.CODVIDAUTIL) as varchar(40))),'') " &
                                " as CANTIDADANHO, " &
                                " isnull(A.codproveedor, 0) as codproveedor, " &
                                " isnull(rtrim(cast((SELECT P.NUMPROVEEDOR FROM PROVEEDOR P " &
                                " where P.codempresa = @Empre " &
                                " and A.CODPROVEEDOR = P.CODPROVEEDOR) as varchar(40))),'') " &
                                " as NUMPROVEEDOR, " &
                                " isnull(rtrim(cast((SELECT RTRIM(P.APELLIDO)+', '+ RTRIM(P.NOMBRE) AS NOMBRE " &
                                " FROM PROVEEDOR P where P.CODEMPRESA = @Empre " &
                                " and A.CODPROVEEDOR = P.CODPROVEEDOR) as varchar(40))),'') " &
                                " as DESPROVEEDOR, " &
                                " isnull(A.CODCOMPROBANTE, 0) as codcomprobante, " &
                                " isnull(rtrim(cast((SELECT T.numtipocompro " &
                                " FROM tipocomprobante T where T.codempresa = @Empre " &
                                " and A.CODCOMPROBANTE = T.CODCOMPROBANTE) as varchar(40))),'') " &
                                " as NUMTIPOCOMPRO, " &
                                " isnull(rtrim(cast((SELECT T.descomprobante " &
                                " FROM tipocomprobante T where T.codempresa = @Empre " &
                                " and A.CODCOMPROBANTE = T.CODCOMPROBANTE) as varchar(40))),'') " &
                                " as DESCOMPROBANTE, " &
                                " isnull(A.codcategoriaactivo, 0) as codcategoriaactivo, " &
                                " isnull(rtrim(cast((SELECT CA.NUMcategoriaactivo " &
                                " FROM categoriaactivo CA where CA.codempresa = @Empre " &
                                " and CA.CODcategoriaactivo = A.CODcategoriaactivo) as varchar(40))),'') " &
                                " as NUMCATEGORIAACTIVO, " &
                                " isnull(rtrim(cast((SELECT RTRIM(CA.DESCATEGORIAACTIVO) AS DESCATEGORIAACTIVO " &
                                " FROM CATEGORIAACTIVO CA where CA.CODEMPRESA = @Empre " &
                                " and A.CODCATEGORIAACTIVO = CA.CODCATEGORIAACTIVO) as varchar(40))),'') " &
                                " as DESCATEGORIAACTIVO, " &
                                " RTRIM(A.MEDIDA) AS MEDIDA, " &
                                " RTRIM(A.NROSERIE) AS NROSERIE, " &
                                " RTRIM(A.OBS) AS OBS, " &
                                " RTRIM(A.MODELO) AS MODELO, " &
                                " isnull(A.codsubcategoriaactivo, 0) as CODSUBCATEGORIAACTIVO, " &
                                " isnull(rtrim(cast((SELECT Sc.NUMSubCategoriaactivo " &
                                " FROM subcategoriaactivo Sc where Sc.codempresa = @Empre " &
                                " and Sc.CODsubcategoriaactivo = A.CODsubcategoriaactivo) as varchar(40))),'') " &
                                " as NUMSUBCATEGORIAACTIVO, " &
                                " isnull(rtrim(cast((SELECT RTRIM(Sc.DESSUBCATEGORIAACTIVO) AS DESSUBCATEGORIAACTIVO " &
                                " FROM SUBCATEGORIAACTIVO Sc where Sc.CODEMPRESA = @Empre " &
                                " and A.CODSUBCATEGORIAACTIVO = Sc.CODSUBCATEGORIAACTIVO) as varchar(40))),'') " &
                                " as DESSUBCATEGORIAACTIVO, " &
                                " isnull(A.codMaterial, 0) as CODMATERIAL, " &
                                " isnull(rtrim(cast((SELECT Mt.NUMMaterial " &
                                " FROM Material Mt where Mt.codempresa = @Empre " &
                                " and Mt.CODMaterial = A.CODMaterial) as varchar(40))),'') as NUMMATERIAL, " &
                                " isnull(rtrim(cast((SELECT RTRIM(Mt.DESMaterial) AS DESMaterial " &
                                " FROM Material Mt where Mt.CODEMPRESA = @Empre " &
                                " and A.CODMaterial = Mt.CODMaterial) as varchar(40))),'') as DESMATERIAL, " &
                                " isnull(A.codColorActivo, 0) as CODCOLORACTIVO, " &
                                " isnull(rtrim(cast((SELECT CL.NUMColorActivo " &
                                " FROM ColorActivo CL where CL.codempresa = @Empre " &
                                " and CL.CODColorActivo= A.CODColorActivo  ) as varchar(40))),'') " &
                                " as NUMCOLORACTIVO, " &
                                " isnull(rtrim(cast((SELECT RTRIM(CL.DESColorActivo) AS DESColorActivo " &
                                " FROM ColorActivo CL where CL.CODEMPRESA = @Empre " &
                                " and A.CODColorActivo = CL.CODColorActivo) as varchar(40))),'') " &
                                " as DESCOLORACTIVO, " &
                                " isnull(A.codMARCA, 0) as CODMARCA, " &
                                "  isnull(rtrim(cast((SELECT MR.NUMMARCA FROM MARCA MR " &
                                " where MR.codempresa = @Empre " &
                                " and MR.CODMARCA= A.CODMARCA) as varchar(40))),'') " &
                                " as NUMMARCA, " &
                                " isnull(rtrim(cast((SELECT RTRIM(MR.DESMARCA) AS DESMARCA " &
                                " FROM MARCA MR where MR.CODEMPRESA = @Empre " &
                                " and A.CODMARCA = MR.CODMARCA) as varchar(40))),'') " &
                                " as DESMARCA, " &
                                " isnull(A.codModeloActivo, 0) as CODMODELOACTIVO, " &
                                " isnull(rtrim(cast((SELECT MA.NUMModeloActivo " &
                                " FROM ModeloActivo MA where MA.codempresa = @Empre " &
                                " and MA.CODModeloActivo = A.CODModeloActivo) as varchar(40))),'') as NUMMODELOACTIVO, " &
                                " isnull(rtrim(cast((SELECT RTRIM(MA.DESModeloActivo) AS DESModeloActivo " &
                                " FROM ModeloActivo MA where MA.CODEMPRESA = @Empre " &
                                " and A.CODModeloActivo = MA.CODModeloActivo) as varchar(40))),'') as DESMODELOACTIVO, " &
                                " isnull(A.codEstadoProducto, 0) as CODESTADOPRODUCTO, " &
                                " isnull(rtrim(cast((SELECT ES.NUMEstadoProducto " &
                                " FROM ESTADOPRODUCTO ES where ES.codempresa = @Empre " &
                                " and ES.CODESTADOPRODUCTO = A.CODESTADOPRODUCTO) as varchar(40))),'') as NUMESTADOPRODUCTO, " &
                                " isnull(rtrim(cast((SELECT RTRIM(ES.DESESTADOPRODUCTO) AS DESESTADOPRODUCTO " &
                                " FROM ESTADOPRODUCTO ES where ES.CODEMPRESA = @Empre " &
                                " and A.CODESTADOPRODUCTO = ES.CODESTADOPRODUCTO) as varchar(40))),'') " &
                                " as DESESTADOPRODUCTO, " &
                                " isnull(A.codSUCURSAL, 0) as CODSUCURSAL, " &
                                " isnull(rtrim(cast((SELECT SU.NUMSUCURSAL FROM SUCURSAL SU " &
                                " where SU.codempresa = @Empre and SU.CODSUCURSAL = A.CODSUCURSAL) as varchar(40))),'') " &
                                " as NUMSUCURSAL, " &
                                " isnull(rtrim(cast((SELECT RTRIM(SU.DESSUCURSAL) AS DESSUCURSAL " &
                                " FROM SUCURSAL SU where SU.CODEMPRESA = @Empre " &
                                " and A.CODSUCURSAL = SU.CODSUCURSAL) as varchar(40))), '') as DESSUCURSAL, " &
                                " isnull(A.codPISO, 0) as CODPISO, " &
                                " isnull(rtrim(cast((SELECT PI.NUMPISO FROM PISO PI " &
                                " where PI.codempresa = @Empre and PI.CODPISO = A.CODPISO) as varchar(40))),'') as NUMPISO, " &
                                " isnull(rtrim(cast((SELECT RTRIM(PI.DESPISO) AS DESPISO " &
                                " FROM PISO PI where PI.CODEMPRESA = @Empre " &
                                " and A.CODPISO = PI.CODPISO) as varchar(40))),'') " &
                                " as DESPISO, " &
                                " isnull(A.coddepartamento, 0) as CODDEPARTAMENTO, " &
                                " isnull(rtrim(cast((SELECT DES.NUMdepartamento " &
                                " FROM DEPARTAMENTOEMPRESA DES where DES.codempresa = @Empre " &
                                " and DES.CODdepartamento = A.CODdepartamento  ) as varchar(40))),'') as NUMDEPARTAMENTO, " &
                                " isnull(rtrim(cast((SELECT RTRIM(DES.DESdepartamento) AS DESdepartamento " &
                                " FROM DEPARTAMENTOEMPRESA DES where DES.CODEMPRESA = @Empre " &
                                " and A.CODdepartamento = DES.CODdepartamento) as varchar(40))),'') as DESDEPARTAMENTO, " &
                                " CC.CODCENTRO, RTRIM(CC.NUMCENTRO) AS NUMCENTRO, RTRIM(CC.DESCENTRO) AS DESCENTRO, " &
                                " RTRIM(A.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " &
                                " convert(varchar, isnull(A.FECADQUISICION, ''), 103) as FECADQUISICION, " &
                                " CONVERT(VARCHAR(10), A.Fechainventario, 103) AS FECHAINVENTARIO, " &
                                " A.COSTO, A.COHEFIACTUAL, A.FECGRA" &
                                " FROM ActivoFijo A, CENTROCOSTO CC" &
                                " WHERE A.CODActivo = " & codigo_de_busqueda &
                                " AND A.CODCENTRO = CC.CODCENTRO " &
                                " AND A.CODEMPRESA = @Empre ", cnn)
        ' sql receives the same batch text as the adapter above but is not passed to it. A change
        ' to the query must be made in both strings to keep them equal.
        sql = "declare @Empre numeric(9) set @Empre = " & codigo_empresa & "  select A.CODUSUARIO, A.CODEMPRESA, isnull(A.codActivo, 0) as codActivo, " &
                                " RTRIM(A.NUMACTIVO) AS NUMACTIVO, RTRIM(A.DESACTIVO) AS DESACTIVO, " &
                                " isnull(A.cuentaactivo, 0) as cuentaactivo, " &
                                " isnull(A.cuentadeprecia, 0) as cuentadeprecia, " &
                                " isnull(rtrim(cast((SELECT PL.numplancuenta FROM plancuentas PL " &
                                " where PL.codempresa = @Empre " &
                                " and A.cuentaActivo = PL.codplancuenta) as varchar(40))),'') " &
                                " as NUMCUENTAACTIVO, " &
                                " isnull(rtrim(cast((SELECT PL.desplancuenta FROM plancuentas PL " &
                                " where PL.codempresa = @Empre " &
                                " and A.cuentaActivo = PL.codplancuenta) as varchar(40))),'') " &
                                " as DESCUENTAACTIVO, " &
                                " isnull(rtrim(cast((SELECT PL.numplancuenta FROM plancuentas PL " &
                                " where PL.codempresa = @Empre " &
                                " and A.cuentadeprecia = PL.codplancuenta) as varchar(40))),'') " &
                                " as NUMCUENTADEPRECIA, " &
                                " isnull(rtrim(cast((SELECT PL.desplancuenta FROM plancuentas PL " &
                                " where PL.codempresa = @Empre " &
                                " and A.cuentadeprecia = PL.codplancuenta) as varchar(40))),'') " &
                                " as DESCUENTADEPRECIA, " &
                                " isnull(A.codmoneda, 0) as codmoneda, " &
                                " isnull(rtrim(cast((SELECT M.nummoneda FROM moneda M " &
                                " where M.codempresa = @Empre " &
                                " and A.CODMONEDA = M.CODMONEDA) as varchar(40))),'') " &
                                " as NUMMONEDA, " &
                                " isnull(rtrim(cast((SELECT M.desmoneda  FROM moneda M where M.codempresa = @Empre " &
                                " and A.CODMONEDA = M.CODMONEDA) as varchar(40))),'') " &
                                " as DESMONEDA, " &
                                " A.COTIZACION1, A.COTIZACION2, " &
                                " isnull(A.codvidautil, 0) as codvidautil, " &
                                " isnull(rtrim(cast((SELECT V.desvidautil FROM vidautil V " &
                                " where V.codempresa = @Empre " &
                                " and A.CODVIDAUTIL = V.CODVIDAUTIL) as varchar(40))),'') " &
                                " as DESVIDAUTIL, " &
                                " isnull(rtrim(cast((SELECT V.CANTIDADANHO FROM vidautil V " &
                                " where V.codempresa = @Empre " &
                                " and A.CODVIDAUTIL = V.CODVIDAUTIL) as varchar(40))),'') " &
                                " as CANTIDADANHO, " &
                                " isnull(A.codproveedor, 0) as codproveedor, " &
                                " isnull(rtrim(cast((SELECT P.NUMPROVEEDOR FROM PROVEEDOR P " &
                                " where P.codempresa = @Empre " &
                                " and A.CODPROVEEDOR = P.CODPROVEEDOR) as varchar(40))),'') " &
                                " as NUMPROVEEDOR, " &
                                " isnull(rtrim(cast((SELECT RTRIM(P.APELLIDO)+', '+ RTRIM(P.NOMBRE) AS NOMBRE " &
                                " FROM PROVEEDOR P where P.CODEMPRESA = @Empre " &
                                " and A.CODPROVEEDOR = P.CODPROVEEDOR) as varchar(40))),'') " &
                                " as DESPROVEEDOR, " &
                                " isnull(A.CODCOMPROBANTE, 0) as codcomprobante, " &
                                " isnull(rtrim(cast((SELECT T.numtipocompro " &
                                " FROM tipocomprobante T where T.codempresa = @Empre " &
                                " and A.CODCOMPROBANTE = T.CODCOMPROBANTE) as varchar(40))),'') " &
                                " as NUMTIPOCOMPRO, " &
                                " isnull(rtrim(cast((SELECT T.descomprobante " &
                                " FROM tipocomprobante T where T.codempresa = @Empre " &
                                " and A.CODCOMPROBANTE = T.CODCOMPROBANTE) as varchar(40))),'') " &
                                " as DESCOMPROBANTE, " &
                                " isnull(A.codcategoriaactivo, 0) as codcategoriaactivo, " &
                                " isnull(rtrim(cast((SELECT CA.NUMcategoriaactivo " &
                                " FROM categoriaactivo CA where CA.codempresa = @Empre " &
                                " and CA.CODcategoriaactivo = A.CODcategoriaactivo) as varchar(40))),'') " &
                                " as NUMCATEGORIAACTIVO, " &
                                " isnull(rtrim(cast((SELECT RTRIM(CA.DESCATEGORIAACTIVO) AS DESCATEGORIAACTIVO " &
                                " FROM CATEGORIAACTIVO CA where CA.CODEMPRESA = @Empre " &
                                " and A.CODCATEGORIAACTIVO = CA.CODCATEGORIAACTIVO) as varchar(40))),'') " &
                                " as DESCATEGORIAACTIVO, " &
                                " RTRIM(A.MEDIDA) AS MEDIDA, " &
                                " RTRIM(A.NROSERIE) AS NROSERIE, " &
                                " RTRIM(A.OBS) AS OBS, " &
                                " RTRIM(A.MODELO) AS MODELO, " &
                                " isnull(A.codsubcategoriaactivo, 0) as CODSUBCATEGORIAACTIVO, " &
                                " isnull(rtrim(cast((SELECT Sc.NUMSubCategoriaactivo " &
                                " FROM subcategoriaactivo Sc where Sc.codempresa = @Empre " &
                                " and Sc.CODsubcategoriaactivo = A.CODsubcategoriaactivo) as varchar(40))),'') " &
                                " as NUMSUBCATEGORIAACTIVO, " &
                                " isnull(rtrim(cast((SELECT RTRIM(Sc.DESSUBCATEGORIAACTIVO) AS DESSUBCATEGORIAACTIVO " &
                                " FROM SUBCATEGORIAACTIVO Sc where Sc.CODEMPRESA = @Empre " &
                                " and A.CODSUBCATEGORIAACTIVO = Sc.CODSUBCATEGORIAACTIVO) as varchar(40))),'') " &
                                " as DESSUBCATEGORIAACTIVO, " &
                                " isnull(A.codMaterial, 0) as CODMATERIAL, " &
                                " isnull(rtrim(cast((SELECT Mt.NUMMaterial " &
                                " FROM Material Mt where Mt.codempresa = @Empre " &
                                " and Mt.CODMaterial = A.CODMaterial) as varchar(40))),'') as NUMMATERIAL, " &
                                " isnull(rtrim(cast((SELECT RTRIM(Mt.DESMaterial) AS DESMaterial " &
                                " FROM Material Mt where Mt.CODEMPRESA = @Empre " &
                                " and A.CODMaterial = Mt.CODMaterial) as varchar(40))),'') as DESMATERIAL, " &
                                " isnull(A.codColorActivo, 0) as CODCOLORACTIVO, " &
                                " isnull(rtrim(cast((SELECT CL.NUMColorActivo " &
                                " FROM ColorActivo CL where CL.codempresa = @Empre " &
                                " and CL.CODColorActivo= A.CODColorActivo  ) as varchar(40))),'') " &
                                " as NUMCOLORACTIVO, " &
                                " isnull(rtrim(cast((SELECT RTRIM(CL.DESColorActivo) AS DESColorActivo " &
                                " FROM ColorActivo CL where CL.CODEMPRESA = @Empre " &
                                " and A.CODColorActivo = CL.CODColorActivo) as varchar(40))),'') " &
                                " as DESCOLORACTIVO, " &
                                " isnull(A.codMARCA, 0) as CODMARCA, " &
                                "  isnull(rtrim(cast((SELECT MR.NUMMARCA FROM MARCA MR " &
                                " where MR.codempresa = @Empre " &
                                " and MR.CODMARCA= A.CODMARCA) as varchar(40))),'') " &
                                " as NUMMARCA, " &
                                " isnull(rtrim(cast((SELECT RTRIM(MR.DESMARCA) AS DESMARCA " &
                                " FROM MARCA MR where MR.CODEMPRESA = @Empre " &
                                " and A.CODMARCA = MR.CODMARCA) as varchar(40))),'') " &
                                " as DESMARCA, " &
                                " isnull(A.codModeloActivo, 0) as CODMODELOACTIVO, " &
                                " isnull(rtrim(cast((SELECT MA.NUMModeloActivo " &
                                " FROM ModeloActivo MA where MA.codempresa = @Empre " &
                                " and MA.CODModeloActivo = A.CODModeloActivo) as varchar(40))),'') as NUMMODELOACTIVO, " &
                                " isnull(rtrim(cast((SELECT RTRIM(MA.DESModeloActivo) AS DESModeloActivo " &
                                " FROM ModeloActivo MA where MA.CODEMPRESA = @Empre " &
                                " and A.CODModeloActivo = MA.CODModeloActivo) as varchar(40))),'') as DESMODELOACTIVO, " &
                                " isnull(A.codEstadoProducto, 0) as CODESTADOPRODUCTO, " &
                                " isnull(rtrim(cast((SELECT ES.NUMEstadoProducto " &
                                " FROM ESTADOPRODUCTO ES where ES.codempresa = @Empre " &
                                " and ES.CODESTADOPRODUCTO = A.CODESTADOPRODUCTO) as varchar(40))),'') as NUMESTADOPRODUCTO, " &
                                " isnull(rtrim(cast((SELECT RTRIM(ES.DESESTADOPRODUCTO) AS DESESTADOPRODUCTO " &
                                " FROM ESTADOPRODUCTO ES where ES.CODEMPRESA = @Empre " &
                                " and A.CODESTADOPRODUCTO = ES.CODESTADOPRODUCTO) as varchar(40))),'') " &
                                " as DESESTADOPRODUCTO, " &
                                " isnull(A.codSUCURSAL, 0) as CODSUCURSAL, " &
                                " isnull(rtrim(cast((SELECT SU.NUMSUCURSAL FROM SUCURSAL SU " &
                                " where SU.codempresa = @Empre and SU.CODSUCURSAL = A.CODSUCURSAL) as varchar(40))),'') " &
                                " as NUMSUCURSAL, " &
                                " isnull(rtrim(cast((SELECT RTRIM(SU.DESSUCURSAL) AS DESSUCURSAL " &
                                " FROM SUCURSAL SU where SU.CODEMPRESA = @Empre " &
                                " and A.CODSUCURSAL = SU.CODSUCURSAL) as varchar(40))), '') as DESSUCURSAL, " &
                                " isnull(A.codPISO, 0) as CODPISO, " &
                                " isnull(rtrim(cast((SELECT PI.NUMPISO FROM PISO PI " &
                                " where PI.codempresa = @Empre and PI.CODPISO = A.CODPISO) as varchar(40))),'') as NUMPISO, " &
                                " isnull(rtrim(cast((SELECT RTRIM(PI.DESPISO) AS DESPISO " &
                                " FROM PISO PI where PI.CODEMPRESA = @Empre " &
                                " and A.CODPISO = PI.CODPISO) as varchar(40))),'') " &
                                " as DESPISO, " &
                                " isnull(A.coddepartamento, 0) as CODDEPARTAMENTO, " &
                                " isnull(rtrim(cast((SELECT DES.NUMdepartamento " &
                                " FROM DEPARTAMENTOEMPRESA DES where DES.codempresa = @Empre " &
                                " and DES.CODdepartamento = A.CODdepartamento  ) as varchar(40))),'') as NUMDEPARTAMENTO, " &
                                " isnull(rtrim(cast((SELECT RTRIM(DES.DESdepartamento) AS DESdepartamento " &
                                " FROM DEPARTAMENTOEMPRESA DES where DES.CODEMPRESA = @Empre " &
                                " and A.CODdepartamento = DES.CODdepartamento) as varchar(40))),'') as DESDEPARTAMENTO, " &
                                " CC.CODCENTRO, RTRIM(CC.NUMCENTRO) AS NUMCENTRO, RTRIM(CC.DESCENTRO) AS DESCENTRO, " &
                                " RTRIM(A.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " &
                                " convert(varchar, isnull(A.FECADQUISICION, ''), 103) as FECADQUISICION, " &
                                " CONVERT(VARCHAR(10), A.Fechainventario, 103) AS FECHAINVENTARIO, " &
                                " A.COSTO, A.COHEFIACTUAL, A.FECGRA" &
                                " FROM ActivoFijo A, CENTROCOSTO CC" &
                                " WHERE A.CODActivo = " & codigo_de_busqueda &
                                " AND A.CODCENTRO = CC.CODCENTRO " &
                                " AND A.CODEMPRESA = @Empre "

        ' Fill runs the whole batch. DECLARE and SET produce no result set, so the DataSet gets a
        ' single table from the SELECT. Code columns arrive as 0 when NULL, and the dates as text
        ' in style 103, day/month/year.
        ds = New DataSet
        Try
            da.Fill(ds)
        Finally
            cnn.Close()
        End Try
        ' Returned after the Finally has closed the connection; the table can be read offline by
        ' the caller.
        Return ds
    End Function

End Class
