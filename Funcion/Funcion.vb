' Database helpers and small text utilities for a larger partial class. Most methods get an open
' SqlConnection from BD.ABD's Abrir, build SQL from caller-supplied column and table names, and
' run it. Each then returns a single value (a maximum, a count, a period bound), an open
' SqlDataReader, or a filled DataSet. The fields ser, cnn, cmd, dr, sql and the parsing scratch
' values are shared, so each call overwrites what the previous one left. Scalar lookups close
' their reader and connection through ser.Cerrar before returning, while reader-returning methods
' return the reader still open and do not close the connection.
Imports System.Data.SqlClient
Imports System.String
Imports System.Data.Odbc

Partial Public Class Funcion

    ''' <summary>
    ''' Abrir on this object supplies the connection every method queries through, and Cerrar closes
    ''' it; most methods replace it with a new BD.ABD first, but Insertar and Sucursal reuse
    ''' whatever instance is current.
    ''' </summary>
    Private ser As New BD.ABD
    Private sql As String
    Private cmd As SqlCommand
    Dim ds As DataSet
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    Dim cnn As New SqlConnection
    Dim a As String
    Dim b As String
    Dim c As String
    Dim strFecha As String
    ''' <summary>
    ''' es-PY culture with user overrides enabled; only Insertar uses it, to format and re-parse the
    ''' current time.
    ''' </summary>
    Dim formato As New System.Globalization.CultureInfo("es-PY", True)
    Dim fecha As DateTime
    Dim bb As DateTime
    ''' <summary>
    ''' temp, cual and cargando are scratch state for the comma parser shared by ColorRed,
    ''' ColorGreen and ColorBlue: the loop index, which component is being filled (1 to 3), and the
    ''' characters collected so far.
    ''' </summary>
    Dim temp As Integer
    Dim cual As Integer
    ''' <summary>
    ''' Hold the three components from the most recent Color* call; each call resets them to 0
    ''' first.
    ''' </summary>
    Dim A1 As Integer
    Dim A2 As Integer
    Dim A3 As Integer
    Dim cargando As String
    Dim TextoCuenta1 As String
    Dim TextoCuenta2 As String


    ''' <summary>
    ''' Runs any caller-built statement text under a ReadCommitted transaction and returns True once
    ''' it commits; on any exception it shows the error in a message box, tries to roll back, and
    ''' returns False, closing the connection in every case.
    ''' </summary>
    Public Function Insertar(ByVal String_Global As String) As Boolean

        cnn = New SqlConnection
        cnn = ser.Abrir
        Dim cmd As SqlCommand = cnn.CreateCommand
        ' Formats the current time with the es-PY culture, parses it back, and stores it in the
        ' string fields b and strFecha through implicit conversion; the statement text does not
        ' depend on it.
        b = DateTime.Parse(Now.ToString(formato), formato)
        strFecha = b

        Dim trans As SqlTransaction
        ' The transaction name given here is the one passed to Rollback below, so the two strings
        ' must stay equal.
        trans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarGlobal")
        cmd.Connection = cnn
        cmd.Transaction = trans

        Try
            sql = ""
            sql = String_Global

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            trans.Commit()
            Return True

        Catch ex As Exception
            MsgBox(ex.ToString)

            ' Rollback can itself throw a SqlException, for example when the connection is already
            ' broken; catching it keeps the result at False instead of letting the exception
            ' escape.
            Try
                trans.Rollback("InsertarGlobal")

            Catch ex2 As SqlException
                If Not trans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False

        Finally
            ' Finally runs after either Return, so the connection is closed on both the commit and
            ' the failure path.
            ser.Cerrar(cnn)
        End Try

    End Function

    ''' <summary>
    ''' Parses the text with CDate under the current culture and rebuilds it as two-digit month,
    ''' two-digit day and four-digit year joined by "/"; text CDate cannot read throws
    ''' InvalidCastException, which is not caught here.
    ''' </summary>
    Public Function MMddyyyy(ByVal fecha_como_string As String) As String

        MMddyyyy = Format(CDate(fecha_como_string), "MM")
        MMddyyyy = MMddyyyy & "/" & Format(CDate(fecha_como_string), "dd")
        MMddyyyy = MMddyyyy & "/" & Format(CDate(fecha_como_string), "yyyy")

    End Function

    ''' <summary>
    ''' Same as MMddyyyy but with the day first; the order of the input is whatever CDate accepts
    ''' under the current culture.
    ''' </summary>
    Public Function ddMMyyyy(ByVal fecha_como_string As String) As String

        ddMMyyyy = Format(CDate(fecha_como_string), "dd")
        ddMMyyyy = ddMMyyyy & "/" & Format(CDate(fecha_como_string), "MM")
        ddMMyyyy = ddMMyyyy & "/" & Format(CDate(fecha_como_string), "yyyy")

    End Function

    ''' <summary>
    ''' Builds "day/month/year hour:minute:second" from Now with no zero padding, so 9 hours, 5
    ''' minutes and 3 seconds gives "9:5:3"; it also overwrites the shared fields a, b and c.
    ''' </summary>
    Public Function fechahora() As String

        b = Now.Hour & ":" & Now.Minute & ":" & Now.Second
        a = Now.Day & "/" & Now.Month & "/" & Now.Year
        c = a & " " & b

        Return c

    End Function

    ''' <summary>
    ''' Returns the largest value of a column in a table as Long, or 0 when the table is empty (MAX
    ''' gives one NULL row, and converting DBNull fails into the inner Catch) or the read otherwise
    ''' fails.
    ''' </summary>
    Public Function Maximo(ByVal nombre_campo As String, ByVal nombre_tabla As String) As Long

        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        sql = "SELECT MAX(" & nombre_campo & ") AS MAXIMO FROM " & nombre_tabla & ""

        Try

            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            Try
                Do While dr.Read
                    ' MAX always yields exactly one row, so the loop returns on its first pass;
                    ' the inner Finally still closes the reader and connection before the value
                    ' reaches the caller.
                    Return dr.Item("MAXIMO")
                Loop
            Catch
                Return 0
            Finally
                dr.Close()
                ser.Cerrar(cnn)
            End Try

        Catch ex As Exception
            ' Shows failures from building or executing the command; execution then falls through
            ' to the final Return 0.
            MsgBox(ex.ToString)

        Finally

        End Try

        Return 0

    End Function

    Public Function UltimoAsiento(ByVal nombre_campo_a_buscar_maximo As String, ByVal nombre_tabla As String, _
                                  ByVal codigo_empresa As String, _
                                  Optional ByVal nombre_campo_empresa As String = "CODEMPRESA") As String

        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        sql = "SELECT MAX(" & nombre_campo_a_buscar_maximo & ") AS maximo FROM " & nombre_tabla & _
        " WHERE  " & nombre_campo_empresa & " = @empresa"


        Try

            cmd = New SqlCommand(sql, cnn)
            ' A Nothing company code is replaced by an empty string so the parameter always
            ' carries a value.
            cmd.Parameters.AddWithValue("@empresa", If(codigo_empresa, ""))
            dr = cmd.ExecuteReader

            Try
                dr.Read()
                Return CStr(dr.Item("maximo"))
            Catch
                ' Reached when no row matches, because MAX returns NULL and CStr of DBNull throws;
                ' the 0 comes back as the string "0".
                Return 0
            Finally
                dr.Close()
                ser.Cerrar(cnn)
            End Try

        Finally

        End Try

    End Function

    ''' <summary>
    ''' True when the date falls within the company's period stored in CONPARAMETRO, with both ends
    ''' inclusive, so a date equal to the start or the end counts as inside; each bound lookup opens
    ''' and closes its own connection.
    ''' </summary>
    Public Function FechaEnPeriodo(ByVal Fecha_A_Analizar As String, ByVal Codgio_Empresa As Long) As Boolean
        Dim Dto_FechaInicial As DateTime = CDate(Periodo_Fecha_Inicio(Codgio_Empresa))
        Dim Dto_FechaFinal As DateTime = CDate(Periodo_Fecha_Fin(Codgio_Empresa))

        Dim Dto_FechaAComparar As DateTime = CDate(Fecha_A_Analizar)

        If Dto_FechaAComparar >= Dto_FechaInicial And Dto_FechaAComparar <= Dto_FechaFinal Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns the next free value, MAX plus 1, for a column, running the query on the caller's
    ''' connection numcnn and leaving that connection open. An empty table gives a NULL maximum, the
    ''' addition fails, and the Catch returns the initial 1; a maximum of 41 gives 42.
    ''' </summary>
    Public Function MaximoMas1(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal numcnn As SqlConnection) As Long

        Dim Maximo As Long = 1

        ser = New BD.ABD
        ' This local connection shadows the cnn field; it is opened here and closed in the outer
        ' Finally, while the query itself uses numcnn.
        Dim cnn As SqlConnection = ser.Abrir
        sql = ""
        sql = "SELECT MAX(" & nombre_campo & ") AS maximo FROM " & nombre_tabla & ""

        Try

            cmd = New SqlCommand(sql, numcnn)
            dr = cmd.ExecuteReader

            Try
                dr.Read()
                Maximo = CLng(dr.Item("maximo") + 1)

                Return (Maximo)
            Catch
                Return (Maximo)
            Finally
                dr.Close()
            End Try

        Finally
            ser.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Reports whether an entry number belongs to purchases (CONCOMPRAS) or sales (CONVENTAS) for a
    ''' company, returning " Compras" or " Ventas" with a leading space, " " when an exception
    ''' reaches the outer Catch, or "0" when neither table has the entry.
    ''' </summary>
    Public Function AsientoDeDonde(ByVal Codigo_De_Empresa As Long, ByVal Codigo_De_Asiento As Long) As String

        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        sql = "select isnull(COM.CODconCOMPRA, 0) AS Resultado from concompras com" & _
        " where  com.codempresa = " & Codigo_De_Empresa & " AND com.CODASIENTO = " & Codigo_De_Asiento & ""

        Try

            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            Dim myValue As String
            Try
                dr.Read()
                myValue = dr.Item("Resultado")
                ' ISNULL turns a NULL code into 0, and "0" <> "" is already true, so any matching
                ' row returns " Compras"; when no row exists, dr.Read returns False and reading
                ' Item throws into the Catch.
                If (myValue <> "" Or CDbl(myValue) <> 0) Then
                    Return " Compras"
                End If

            Catch

                ' Closing the reader here lets the second ExecuteReader run on the same
                ' connection, since a SqlConnection allows only one open reader by default.
                dr.Close()

            Finally

            End Try

            sql = ""
            sql = "select isnull(CON.CODCONVENTA, 0) AS Resultado from CONVENTAS CON" & _
                " where  CON.CODEMPRESA = " & Codigo_De_Empresa & " AND CON.CODASIENTO = " & Codigo_De_Asiento & ""

            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader

            Try
                dr.Read()
                myValue = dr.Item("Resultado")
                If (myValue <> "" Or CDbl(myValue) <> 0) Then
                    Return " Ventas"
                End If

            Catch

                dr.Close()

            Finally

            End Try

        Catch
            Return " "
        Finally

            ser.Cerrar(cnn)
        End Try

        ' Converted to the string "0" by the String return type.
        Return 0

    End Function

    ''' <summary>
    ''' Looks up a user by name and password within a company and returns the reader positioned
    ''' before its first row; an unmatched login gives a reader with no rows. The connection stays
    ''' open for the caller, and the name and password come back right-trimmed.
    ''' </summary>
    Public Function usuario(ByVal nombre_usuario As String, ByVal password As String, ByVal codigo_empresa As Long) As SqlDataReader

        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        sql = "SELECT CODUSUARIO AS codigo, CODEMPRESA AS empresa, rtrim(DESUSUARIO) AS usuario, rtrim(PASSUSUARIO) as password, NIVELCUENTA as nivel FROM USUARIO WHERE DESUSUARIO = @usuario AND PASSUSUARIO = @password AND CODEMPRESA = '" & codigo_empresa & "'"

        Try

            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@usuario", If(nombre_usuario, ""))
            cmd.Parameters.AddWithValue("@password", If(password, ""))
            dr = cmd.ExecuteReader

            Return dr

        Finally

        End Try

    End Function

    ''' <summary>
    ''' Validar_Tabla without the company: the highest nombre_campo where campo_buscado equals the value.
    ''' </summary>
    Public Function Validar_Tabla(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String) As Long
        ' Delegates with the same arguments; no company filter is applied.
        Return Validar_Tabla_Sin_Empresa(nombre_campo, nombre_tabla, campo_buscado, variable_ingresada)
    End Function

    Public Function Validar_Tabla_Sin_Empresa(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String) As Long

        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        sql = "SELECT MAX(" & nombre_campo & ") AS maximo FROM " & nombre_tabla & " where " & campo_buscado & " = @valor"

        Try

            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@valor", If(variable_ingresada, ""))
            dr = cmd.ExecuteReader

            Try
                dr.Read()

                Return CLng(dr.Item("maximo"))
            Catch
                Return 0
            Finally
                dr.Close()
                ser.Cerrar(cnn)
            End Try

        Finally

        End Try

    End Function

    ''' <summary>
    ''' Reads the company's period start (INICIO) from CONPARAMETRO and returns it as text via
    ''' implicit conversion under the current culture, which FechaEnPeriodo parses back with CDate;
    ''' a missing company row gives "0".
    ''' </summary>
    Public Function Periodo_Fecha_Inicio(ByVal Codigo_de_Empresa As Long) As String

        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        sql = "SELECT INICIO AS valor FROM CONPARAMETRO WHERE CODEMPRESA = " & Codigo_de_Empresa & ""

        Try

            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader

            Try
                dr.Read()
                Return dr.Item("valor")
            Catch
                Return 0
            Finally
                dr.Close()
                ser.Cerrar(cnn)
            End Try

        Finally

        End Try

    End Function

    ''' <summary>
    ''' Counterpart of Periodo_Fecha_Inicio for the period end (Fin), with the same conversion and
    ''' the same "0" when the company has no row.
    ''' </summary>
    Public Function Periodo_Fecha_Fin(ByVal Codigo_de_Empresa As Long) As String

        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        sql = "SELECT Fin AS valor FROM CONPARAMETRO WHERE CODEMPRESA = " & Codigo_de_Empresa & ""

        Try

            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader

            Try
                dr.Read()
                Return dr.Item("valor")
            Catch
                Return 0
            Finally
                dr.Close()
                ser.Cerrar(cnn)
            End Try

        Finally

        End Try

    End Function


    ''' <summary>
    ''' Counts non-null values of the given column in SISTEMAS, since COUNT(column) skips NULLs, and
    ''' returns the number as text, or "0" if the read fails.
    ''' </summary>
    Public Function Cantidad_De_Registros_Sin_Empresa(ByVal Campo_a_Buscar_Cantidad As String) As String


        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        sql = "SELECT COUNT(" & Campo_a_Buscar_Cantidad & ") as CANTIDAD FROM SISTEMAS"

        Try

            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader

            Try
                dr.Read()
                Return dr.Item("CANTIDAD")
            Catch
                Return 0
            Finally
                dr.Close()
                ser.Cerrar(cnn)
            End Try

        Finally

        End Try

    End Function

    ''' <summary>
    ''' Splits an "r,g,b" string into A1, A2 and A3 and returns the first part. Any conversion or
    ''' index error is swallowed, so the result is whatever was assigned before the failure, and an
    ''' empty string gives 0.
    ''' </summary>
    Public Function ColorRed(ByVal objeto As String) As Integer

        Try
            A1 = 0
            A2 = 0
            A3 = 0
            cual = 1
            cargando = ""
            ' Trace for "12,34,56": "12" builds up, and the comma at index 2 stores A1 = 12 and
            ' jumps to index 3. The comma at index 5 stores A2 = 34 and jumps to 6. At the last
            ' index, "56" goes into A3 and the loop ends.
            For temp = 0 To Len(objeto) - 1 Step 1
                If objeto.Substring(temp, 1) = "," Then
                    Select Case cual
                        Case 2
                            A2 = cargando
                            cargando = ""
                            cual = 3
                            ' Moving the loop counter past the comma lets the following line
                            ' append the first character of the next part; a comma in the last
                            ' position makes that Substring throw, which the empty Catch absorbs.
                            temp = temp + 1
                        Case 1
                            A1 = cargando
                            cargando = ""
                            cual = 2
                            temp = temp + 1
                    End Select
                End If
                cargando = cargando & objeto.Substring(temp, 1)
                ' The last character flushes whatever was collected into A3, so a string with no
                ' comma, such as "200", sets only A3 and leaves A1 at 0.
                If temp = Len(objeto) - 1 Then
                    A3 = cargando
                    cargando = ""
                    cual = 0
                    temp = temp + 1
                End If
            Next

        Catch
        Finally

        End Try

        Return (A1)

    End Function

    ''' <summary>
    ''' Same parser as ColorRed, returning the middle part A2.
    ''' </summary>
    Public Function ColorGreen(ByVal objeto As String) As Integer

        Try
            A1 = 0
            A2 = 0
            A3 = 0
            cual = 1
            cargando = ""
            For temp = 0 To Len(objeto) - 1 Step 1
                If objeto.Substring(temp, 1) = "," Then
                    Select Case cual
                        Case 2
                            A2 = cargando
                            cargando = ""
                            cual = 3
                            temp = temp + 1
                        Case 1
                            A1 = cargando
                            cargando = ""
                            cual = 2
                            temp = temp + 1
                    End Select
                End If
                cargando = cargando & objeto.Substring(temp, 1)
                If temp = Len(objeto) - 1 Then
                    A3 = cargando
                    cargando = ""
                    cual = 0
                    temp = temp + 1
                End If
            Next

        Catch
        Finally

        End Try

        Return (A2)

    End Function

    ''' <summary>
    ''' Same parser as ColorRed, returning the last part A3, which is filled from the text after the
    ''' second comma.
    ''' </summary>
    Public Function ColorBlue(ByVal objeto As String) As Integer

        Try
            A1 = 0
            A2 = 0
            A3 = 0
            cual = 1
            cargando = ""
            For temp = 0 To Len(objeto) - 1 Step 1
                If objeto.Substring(temp, 1) = "," Then
                    Select Case cual
                        Case 2
                            A2 = cargando
                            cargando = ""
                            cual = 3
                            temp = temp + 1
                        Case 1
                            A1 = cargando
                            cargando = ""
                            cual = 2
                            temp = temp + 1
                    End Select
                End If
                cargando = cargando & objeto.Substring(temp, 1)
                If temp = Len(objeto) - 1 Then
                    A3 = cargando
                    cargando = ""
                    cual = 0
                    temp = temp + 1
                End If
            Next

        Catch
        Finally

        End Try

        Return (A3)

    End Function

    ''' <summary>
    ''' Returns an open reader chosen by orden. 1 lists suppliers having purchases in the company,
    ''' deduplicated by GROUP BY and sorted by surname then name. 2 lists any table through the
    ''' given column names, ordered by the numeric code. 3 lists the distinct voucher dates in
    ''' CONCOMPRAS. Any other orden leaves the SQL empty, and ExecuteReader throws.
    ''' </summary>
    Public Function BuscarMovimiento(ByVal codigo_empresa As Long, ByVal orden As Integer, _
                               Optional ByVal nombre_campo_Codigo As String = "", _
                               Optional ByVal nombre_campo_NumCodigo As String = "", _
                               Optional ByVal nombre_campo_Descripcion As String = "", _
                               Optional ByVal nombre_campo_Order As String = "", _
                               Optional ByVal nombre_tabla As String = "", _
                               Optional ByVal nombre_campo_empresa As String = "") As SqlDataReader

        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        Select Case orden
            Case 1
                sql = "SELECT CODPROVEEDOR AS Codigo, RTRIM(APELLIDO)+', '+ RTRIM(NOMBRE) AS Descripcion " & vbCrLf & _
                      "FROM PROVEEDOR WHERE EXISTS(SELECT * FROM CONCOMPRAS WHERE CONCOMPRAS.CODPROVEEDOR = PROVEEDOR.CODPROVEEDOR AND CONCOMPRAS.CODEMPRESA = '" & codigo_empresa & "') AND CODEMPRESA = '" & codigo_empresa & "' GROUP BY CODPROVEEDOR, APELLIDO, NOMBRE ORDER BY APELLIDO, NOMBRE"

            Case 2
                sql = "SELECT " & nombre_campo_Codigo & " AS Codigo, " & nombre_campo_NumCodigo & " AS NumCodigo," & _
                    nombre_campo_Descripcion & " as Descripcion, " & nombre_campo_Order & _
                    " AS Orden  FROM " & nombre_tabla & " WHERE " & nombre_campo_empresa & _
                    "= '" & codigo_empresa & "' ORDER BY " & nombre_campo_NumCodigo & ""

            Case 3
                sql = "SELECT FECCOMPROBANTE  FROM CONCOMPRAS WHERE codempresa = '" & codigo_empresa & "' GROUP BY FECCOMPROBANTE ORDER BY FECCOMPROBANTE"
        End Select

        Try

            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader

            Return dr

        Finally

        End Try

    End Function

    ''' <summary>
    ''' Returns an open reader of Codigo/Descripcion pairs from a whole table with no company
    ''' filter, ordered by code when Orden is 0 or by description when it is 1; other values leave
    ''' the SQL empty.
    ''' </summary>
    Public Function ConBuscar(ByVal nombre_campo_codigo As String, ByVal nombre_campo_descripcion As String, ByVal nombre_tabla As String, Optional ByVal Orden As Integer = 0) As SqlDataReader

        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        Select Case Orden
            Case 0
                sql = "SELECT " & nombre_campo_codigo & " as Codigo, " & nombre_campo_descripcion & " AS Descripcion FROM " & nombre_tabla & "   ORDER BY  " & nombre_campo_codigo & ""
            Case 1
                sql = "SELECT " & nombre_campo_codigo & " as Codigo, " & nombre_campo_descripcion & " AS Descripcion FROM " & nombre_tabla & " ORDER BY " & nombre_campo_descripcion & ""
        End Select

        Try

            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader

            Return dr

        Finally

        End Try

    End Function

    Public Function Buscar(ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, ByVal nombre_campo_descripcion As String, ByVal nombre_tabla As String, ByVal cod_empresa As String, Optional ByVal Orden As Integer = 0) As SqlDataReader

        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        Select Case Orden
            Case 0
                sql = "SELECT " & nombre_campo_codigo & " as Codigo, " & nombre_campo_numcodigo & " as NumCodigo, " & nombre_campo_descripcion & " AS Descripcion FROM " & nombre_tabla & " WHERE CODEMPRESA = @empresa ORDER BY " & nombre_campo_codigo & ""
            Case 1
                sql = "SELECT " & nombre_campo_codigo & " as Codigo, " & nombre_campo_numcodigo & " as NumCodigo, " & nombre_campo_descripcion & " AS Descripcion FROM " & nombre_tabla & " WHERE CODEMPRESA = @empresa ORDER BY " & nombre_campo_descripcion & ""
            Case 2
                sql = "SELECT " & nombre_campo_codigo & " as Codigo, " & nombre_campo_numcodigo & " as NumCodigo, " & nombre_campo_descripcion & " AS Descripcion FROM " & nombre_tabla & " WHERE CODEMPRESA = @empresa ORDER BY " & nombre_campo_numcodigo & ""
        End Select

        Try

            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@empresa", If(cod_empresa, ""))
            dr = cmd.ExecuteReader

            Return dr

        Finally

        End Try

    End Function

    ''' <summary>
    ''' Returns an open reader over a company's chart of accounts, with column and table names
    ''' defaulting to the PLANCUENTAS layout; orden 1 sorts by description, 2 by account number and
    ''' 3 by subaccount, and other values leave the SQL empty.
    ''' </summary>
    Public Function BuscarCuenta(ByVal codigo_empresa As String, ByVal orden As Integer, _
                                Optional ByVal nombre_campo_CodCuenta As String = "CODPLANCUENTA", _
                                Optional ByVal nombre_campo_NumCuenta As String = "NUMPLANCUENTA", _
                                Optional ByVal nombre_campo_DesCuenta As String = "DESPLANCUENTA", _
                                Optional ByVal nombre_campo_SubCuenta As String = "SUBCUENTA", _
                                Optional ByVal nombre_tabla As String = "PLANCUENTAS", Optional ByVal nombre_campo_empresa As String = "CODEMPRESA") _
                                As SqlDataReader

        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        Select Case orden
            Case 1
                sql = "SELECT " & nombre_campo_CodCuenta & " as CodCuenta, " & nombre_campo_NumCuenta & " AS NumCuenta," & _
                    nombre_campo_DesCuenta & " as DesCuenta, " & nombre_campo_SubCuenta & _
                    " AS SubCuenta  FROM " & nombre_tabla & " WHERE " & nombre_campo_empresa & _
                    "= @empresa ORDER BY " & nombre_campo_DesCuenta & ""
            Case 2
                sql = "SELECT " & nombre_campo_CodCuenta & " as CodCuenta, " & nombre_campo_NumCuenta & " AS NumCuenta," & _
                    nombre_campo_DesCuenta & " as DesCuenta, " & nombre_campo_SubCuenta & _
                    " AS SubCuenta  FROM " & nombre_tabla & " WHERE " & nombre_campo_empresa & _
                    "= @empresa ORDER BY " & nombre_campo_NumCuenta & ""
            Case 3
                sql = "SELECT " & nombre_campo_CodCuenta & " as CodCuenta, " & nombre_campo_NumCuenta & " AS NumCuenta," & _
                    nombre_campo_DesCuenta & " as DesCuenta, " & nombre_campo_SubCuenta & _
                    " AS SubCuenta  FROM " & nombre_tabla & " WHERE " & nombre_campo_empresa & _
                    "= @empresa ORDER BY " & nombre_campo_SubCuenta & ""
        End Select

        Try

            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@empresa", If(codigo_empresa, ""))
            dr = cmd.ExecuteReader

            Return dr

        Finally

        End Try

    End Function
    ''' <summary>
    ''' Fills a DataSet with every company's code and trimmed trade name, sorted by name, and closes
    ''' the connection in Finally; if opening or filling fails it shows a connection dialog and
    ''' returns whatever the shared ds field held before.
    ''' </summary>
    Public Function Empresa() As DataSet

        ser = New BD.ABD
        cnn = New SqlConnection


        Try

            cnn = ser.Abrir
            sql = ""
            sql = "SELECT CODEMPRESA AS CODIGO, RTRIM(NOMFANTASIA) AS NOMBRE " & _
                 "FROM EMPRESA ORDER BY NOMFANTASIA"
            da = New SqlDataAdapter(sql, cnn)
            ds = New DataSet
            ' The connection is already open, so Fill leaves it open and the Finally is what
            ' closes it.
            da.Fill(ds)


        Catch ex As Exception
            MsgBox("No se pudo realizar la Conexión." & vbCrLf & _
                   "Verifique el Servidor.", MsgBoxStyle.Critical + MsgBoxStyle.SystemModal, "Acceso")
        Finally

            ser.Cerrar(cnn)
        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Fills a DataSet with a company's top-level branches (no parent branch, description not
    ''' containing LOTE), each named by its number, a space and its description; there is no Try
    ''' block, so any failure propagates to the caller.
    ''' </summary>
    Public Function Sucursal(ByVal empresa As Long) As DataSet

        cnn = New SqlConnection

        cnn = ser.Abrir
        sql = ""
        sql = "select rtrim(numsucursal) + ' ' + rtrim(dessucursal) as Nombre, codsucursal as Codigo from sucursal " & vbCrLf & _
             "where codsucursalpertenece is null and dessucursal not like '%LOTE%' and codempresa = '" & empresa & "' ORDER BY Nombre"
        da = New SqlDataAdapter(sql, cnn)
        ds = New DataSet
        da.Fill(ds)


        ser.Cerrar(cnn)

        Return ds

    End Function

End Class
