' Provides the database access for supplier rows in the PROVEEDOR table: inserting, updating and
' deleting a supplier, and reading one supplier's details, supplier code lists, zone choices and
' the highest numeric supplier number for a company. Each method opens its own connection through
' ser.Abrir, runs one statement or batch, and closes the connection before returning. The shared
' fields cnn, cmd, sql, da, ds and dr are reassigned at the start of every call and carry nothing
' from one call to the next. Insertar and Modificar turn their inputs into values the table can
' hold: a zero account becomes NULL, and a flag of -1 becomes 1.
Imports System.Data.SqlClient
Public Class Proveedor

    ''' <summary>
    ''' Every method gets its connection from ser.Abrir; dtZona and UltimoNumero release it through
    ''' ser.Cerrar, while the other methods call cnn.Close themselves.
    ''' </summary>
    Private ser As New BD.ABD
    ''' <summary>
    ''' Only Insertar uses this, to get the code for the new row.
    ''' </summary>
    Private max As New Funcion.Funcion
    Private sql As String
    Private cmd As SqlCommand
    Private ds As DataSet
    Private dr As SqlDataReader
    Private da As SqlDataAdapter
    Private dt As DataTable
    Private cnn As SqlConnection
    Dim strFecha As String
    ''' <summary>
    ''' Used only for the date round trip in Insertar and Modificar.
    ''' </summary>
    Dim formato As New System.Globalization.CultureInfo("es-PY", True)
    Dim fecha As Date
    Dim fechaGrabacion As Date


    ''' <summary>
    ''' Returns the code given to the new row, or 0 if anything in the Try fails. The codProveedor
    ''' argument is always replaced, so whatever the caller passes is ignored.
    ''' </summary>
    Function Insertar(ByVal codProveedor As Integer, ByVal codUsuario As Integer, ByVal codEmpresa As String, ByVal numProveedor As String, ByVal Apellido As String, ByVal Nombre As String, ByVal NumCedula As String, ByVal Ruc As String, ByVal Direccion As String, ByVal Telefono As String, ByVal Celular As String, ByVal Fax As String, ByVal Email As String, ByVal Web As String, ByVal observacion As String, ByVal codZona As String, ByVal codCuenta As String, ByVal timbrado As String, ByVal validez As String, ByVal beneficiario As String, ByVal exento As Integer, ByVal NOINTEGRARPAGOSANI As Integer) As Integer
        cnn = New SqlConnection()
        cnn = ser.Abrir()
        ' The value from MaximoMas1 for CODPROVEEDOR in PROVEEDOR becomes the row's code. A result
        ' of 0 is raised to 1, so the first supplier gets code 1.
        codProveedor = max.MaximoMas1("CODPROVEEDOR", "PROVEEDOR", cnn)
        If codProveedor = 0 Then codProveedor = 1
        ' Now is turned to text with es-PY and parsed back with es-PY. strFecha then holds that date as text
        ' in the current culture. It goes into the SQL as a literal, so the server's date format
        ' must accept that text.
        fechaGrabacion = Date.Parse(Now.ToString(formato), formato)
        strFecha = fechaGrabacion
        ' codCuenta is a string, so it is compared as a number. A value equal to zero is marked
        ' with the text "NULL", which the @CODPLANCUENTA parameter later turns into a database
        ' NULL.
        If codCuenta = 0 Then codCuenta = "NULL"
        ' A Visual Basic True converted to Integer is -1, so either flag arriving as -1 is stored
        ' as 1.
        If exento = -1 Then exento = 1
        If NOINTEGRARPAGOSANI = -1 Then NOINTEGRARPAGOSANI = 1
        Try
            sql = ""
            ' The batch picks the stored supplier number. A non-numeric number, or 0, is checked
            ' as text: if it is free it is used unchanged, and if it is taken @NUMEROPROVEEDOR
            ' becomes '' and no insert runs. A numeric number is counted upward until no row has
            ' it. Example: "0015" gives @NUMERO 15; if 15 and 16 exist, the row is saved with 17,
            ' without the leading zeros. The '' branch runs SELECT * FROM NOEXISTE instead of the
            ' INSERT; if that raises an error, the Catch returns 0.
            sql = "DECLARE @EXISTE INTEGER, " & vbCrLf & _
            "@CONDICION INTEGER, " & vbCrLf & _
            "@NUMEROPROVEEDOR CHAR(10), " & vbCrLf & _
            "@NUMERO NUMERIC(9) " & vbCrLf & _
            "SET  @CONDICION = 10 " & vbCrLf & _
                "SET @NUMERO = (CASE ISNUMERIC(@NUMPROVEEDOR) " & vbCrLf & _
                "WHEN 1 THEN CAST(@NUMPROVEEDOR AS NUMERIC(9)) " & vbCrLf & _
                "ELSE 0 END) " & vbCrLf & _
                "WHILE @CONDICION = 10 " & vbCrLf & _
                    vbTab & "BEGIN " & vbCrLf & _
                   "       IF @NUMERO = 0 " & vbCrLf & _
                   "           BEGIN " & vbCrLf & _
                    vbTab & vbTab & "        SELECT @EXISTE= ISNULL(MAX(CODPROVEEDOR), 0) FROM PROVEEDOR WHERE NUMPROVEEDOR = @NUMPROVEEDOR " & vbCrLf & _
                    "           END" & vbCrLf & _
                    "       ELSE " & vbCrLf & _
                    "           BEGIN " & vbCrLf & _
                    vbTab & vbTab & "        SELECT @EXISTE= ISNULL(MAX(CODPROVEEDOR), 0) FROM PROVEEDOR WHERE NUMPROVEEDOR = CAST(@NUMERO AS CHAR(10)) " & vbCrLf & _
                    "           END" & vbCrLf & _
                    vbTab & vbTab & "IF @EXISTE = 0 " & vbCrLf & _
                    vbTab & vbTab & vbTab & "BEGIN " & vbCrLf & _
                    "               IF @NUMERO = 0 " & vbCrLf & _
                    "                   BEGIN " & vbCrLf & _
                    "                       SET @NUMEROPROVEEDOR = @NUMPROVEEDOR " & vbCrLf & _
                    "                       SET @CONDICION=20 " & vbCrLf & _
                    "                   END " & vbCrLf & _
                    "               ELSE " & vbCrLf & _
                    "                   BEGIN " & vbCrLf & _
                    vbTab & vbTab & vbTab & vbTab & "        SET @NUMEROPROVEEDOR = @NUMERO " & vbCrLf & _
                    vbTab & vbTab & vbTab & vbTab & "        SET @CONDICION=20 " & vbCrLf & _
                    "                   END " & vbCrLf & _
                    vbTab & vbTab & vbTab & "END " & vbCrLf & _
                    vbTab & vbTab & "ELSE " & vbCrLf & _
                    vbTab & vbTab & vbTab & "BEGIN " & vbCrLf & _
                    "               IF @NUMERO = 0 " & vbCrLf & _
                    "                   BEGIN " & vbCrLf & _
                    "                       SET @NUMEROPROVEEDOR = '' " & vbCrLf & _
                    "                       SET @CONDICION=20 " & vbCrLf & _
                    "                   END " & vbCrLf & _
                    "               ELSE " & vbCrLf & _
                    "                   BEGIN " & vbCrLf & _
                    vbTab & vbTab & vbTab & vbTab & "        SET @NUMERO=@NUMERO + 1 " & vbCrLf & _
                    "                   END " & vbCrLf & _
                    vbTab & vbTab & vbTab & "END " & vbCrLf & _
                    vbTab & "END " & vbCrLf & _
                    "IF @NUMEROPROVEEDOR = '' " & vbCrLf & _
                    "   BEGIN " & vbCrLf & _
                    "       SELECT * FROM NOEXISTE " & vbCrLf & _
                    "   END " & vbCrLf & _
                    "ELSE " & vbCrLf & _
                    "   BEGIN " & vbCrLf & _
                    "INSERT INTO PROVEEDOR(CODPROVEEDOR, CODUSUARIO, CODEMPRESA, NUMPROVEEDOR, NOMBRE, FECGRA, APELLIDO, NUMCEDULA, RUC, DIRECCION, TELEFONO, CELULAR, FAX, EMAIL, WEB, CODZONA, CODPLANCUENTA, OBSERVACION, TIMBRADO, VALIDEZ,BENEFICIARIO, EXENTO,NOINTEGRARPAGOSANI) VALUES(" & codProveedor & ", " & codUsuario & ", @CODEMPRESA, @NUMEROPROVEEDOR, @NOMBRE,'" & strFecha & "',@APELLIDO,@NUMCEDULA, @RUC, @DIRECCION, @TELEFONO, @CELULAR, @FAX, @EMAIL, @WEB, @CODZONA, @CODPLANCUENTA, @OBSERVACION, @TIMBRADO, @VALIDEZ, @BENEFICIARIO," & exento & "," & NOINTEGRARPAGOSANI & ") " & vbCrLf & _
                    "   END"
            cmd = New SqlCommand(sql, cnn)
            With cmd.Parameters
                ' Each Nothing string is sent as "" so that no text column gets NULL from a
                ' missing argument.
                .AddWithValue("@NUMPROVEEDOR", If(numProveedor, ""))
                .AddWithValue("@CODEMPRESA", If(codEmpresa, ""))
                .AddWithValue("@NOMBRE", If(Nombre, ""))
                .AddWithValue("@APELLIDO", If(Apellido, ""))
                .AddWithValue("@NUMCEDULA", If(NumCedula, ""))
                .AddWithValue("@RUC", If(Ruc, ""))
                .AddWithValue("@DIRECCION", If(Direccion, ""))
                .AddWithValue("@TELEFONO", If(Telefono, ""))
                .AddWithValue("@CELULAR", If(Celular, ""))
                .AddWithValue("@FAX", If(Fax, ""))
                .AddWithValue("@EMAIL", If(Email, ""))
                .AddWithValue("@WEB", If(Web, ""))
                .AddWithValue("@CODZONA", If(codZona, ""))
                ' CObj gives both branches of If the type Object, so DBNull.Value and the string
                ' can be mixed.
                .AddWithValue("@CODPLANCUENTA", If(codCuenta = "NULL", CObj(DBNull.Value), codCuenta))
                .AddWithValue("@OBSERVACION", If(observacion, ""))
                .AddWithValue("@TIMBRADO", If(timbrado, ""))
                .AddWithValue("@VALIDEZ", If(validez, ""))
                .AddWithValue("@BENEFICIARIO", If(beneficiario, ""))
            End With
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' Exit Function still runs the Finally block, so the connection is closed on failure
            ' too.
            Insertar = 0
            Exit Function
        Finally
            cnn.Close()
        End Try
        Insertar = codProveedor

    End Function
    ''' <summary>
    ''' Deletes by code and returns False only if an exception is thrown. It returns True even when
    ''' no row had that code, because the count from ExecuteNonQuery is not checked.
    ''' </summary>
    Function Eliminar(ByVal valor_de_la_clave_primaria As String) As Boolean
        cnn = ser.Abrir()
        sql = ""
        Try
            sql = "DELETE FROM PROVEEDOR WHERE CODPROVEEDOR = @CODPROVEEDOR"
            cmd = New SqlCommand(sql, cnn)
            ' The trimmed text is sent as a string parameter, so the server converts it to the
            ' CODPROVEEDOR column type; text it cannot convert raises an error and gives False.
            cmd.Parameters.AddWithValue("@CODPROVEEDOR", valor_de_la_clave_primaria.Trim)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Eliminar = False
            Exit Function
        Finally
            cnn.Close()
        End Try
        Eliminar = True

    End Function
    ''' <summary>
    ''' Overwrites every editable column of the row with code codProveedor and returns True unless
    ''' an exception is thrown, even when no row matches. The NUMPROVEEDOR and CODEMPRESA arguments
    ''' are accepted but never written, so a supplier's number and company stay as they were
    ''' inserted.
    ''' </summary>
    Function Modificar(ByVal codProveedor As Integer, ByVal codUsuario As Integer, ByVal codEmpresa As String, ByVal numProveedor As String, ByVal Apellido As String, ByVal Nombre As String, ByVal NumCedula As String, ByVal Ruc As String, ByVal Direccion As String, ByVal Telefono As String, ByVal Celular As String, ByVal Fax As String, ByVal Email As String, ByVal Web As String, ByVal observacion As String, ByVal codZona As String, ByVal codCuenta As String, ByVal timbrado As String, ByVal validez As String, ByVal beneficiario As String, ByVal exento As Integer, ByVal NOINTEGRARPAGOSANI As Integer) As Boolean
        cnn = New SqlConnection()
        cnn = ser.Abrir()
        fechaGrabacion = Date.Parse(Now.ToString(formato), formato)
        strFecha = fechaGrabacion
        ' Same mapping as in Insertar: an account of zero is saved as NULL, and a flag of -1 is
        ' saved as 1.
        If codCuenta = 0 Then codCuenta = "NULL"
        If exento = -1 Then exento = 1
        If NOINTEGRARPAGOSANI = -1 Then NOINTEGRARPAGOSANI = 1
        Try
            sql = ""
            ' FECGRA is set to the current time on every update, so it holds the last save rather
            ' than the creation time. codUsuario is placed inside quotes, so the server converts
            ' that text to the column type.
            sql = "UPDATE PROVEEDOR SET " & _
            "CODUSUARIO = '" & codUsuario & "', " & _
            "BENEFICIARIO = @BENEFICIARIO," & vbCrLf & _
            "NOMBRE = @NOMBRE, " & _
            "FECGRA = '" & strFecha & "', " & _
            "APELLIDO = @APELLIDO, " & _
            "NUMCEDULA = @NUMCEDULA, " & vbCrLf & _
            "RUC = @RUC, " & _
            "DIRECCION = @DIRECCION, " & _
            "TELEFONO = @TELEFONO, " & _
            "CELULAR = @CELULAR, " & vbCrLf & _
            "FAX = @FAX, " & _
            "EMAIL = @EMAIL, " & _
            "WEB = @WEB, " & _
            "OBSERVACION = @OBSERVACION, " & _
            "codzona = @CODZONA, " & _
            "CODPLANCUENTA = @CODPLANCUENTA, " & _
            "TIMBRADO = @TIMBRADO, " & _
            "VALIDEZ = @VALIDEZ, " & _
            "EXENTO = " & exento & "," & _
            "NOINTEGRARPAGOSANI = " & NOINTEGRARPAGOSANI & " " & vbCrLf & _
            " WHERE codProveedor = " & codProveedor & " "
            cmd = New SqlCommand(sql, cnn)
            With cmd.Parameters
                .AddWithValue("@BENEFICIARIO", If(beneficiario, ""))
                .AddWithValue("@NOMBRE", If(Nombre, ""))
                .AddWithValue("@APELLIDO", If(Apellido, ""))
                .AddWithValue("@NUMCEDULA", If(NumCedula, ""))
                .AddWithValue("@RUC", If(Ruc, ""))
                .AddWithValue("@DIRECCION", If(Direccion, ""))
                .AddWithValue("@TELEFONO", If(Telefono, ""))
                .AddWithValue("@CELULAR", If(Celular, ""))
                .AddWithValue("@FAX", If(Fax, ""))
                .AddWithValue("@EMAIL", If(Email, ""))
                .AddWithValue("@WEB", If(Web, ""))
                .AddWithValue("@OBSERVACION", If(observacion, ""))
                .AddWithValue("@CODZONA", If(codZona, ""))
                .AddWithValue("@CODPLANCUENTA", If(codCuenta = "NULL", CObj(DBNull.Value), codCuenta))
                .AddWithValue("@TIMBRADO", If(timbrado, ""))
                .AddWithValue("@VALIDEZ", If(validez, ""))
            End With
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Modificar = False
            Exit Function
        Finally
            cnn.Close()
        End Try
        Modificar = True

    End Function
    ''' <summary>
    ''' Returns one table holding the CODPROVEEDOR values of company cod_empresa in ascending order.
    ''' The table is empty if the company has no suppliers.
    ''' </summary>
    Function DsRecorrerCodigo(ByVal cod_empresa As Long) As DataSet
        cnn = New SqlConnection()
        cnn = ser.Abrir()
        da = New SqlDataAdapter
        da = New SqlDataAdapter("SELECT CODPROVEEDOR FROM PROVEEDOR WHERE CODEMPRESA = " & cod_empresa & " ORDER BY CODPROVEEDOR", cnn)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        Return ds
    End Function
    ''' <summary>
    ''' Returns one supplier of one company with its zone and account columns trimmed; the result is
    ''' an empty table when nothing matches.
    ''' </summary>
    Function DsRecorrerDescripcion(ByVal codigo_de_busqueda As Long, ByVal cod_empresa As Long) As DataSet
        cnn = New SqlConnection()
        cnn = ser.Abrir()
        da = New SqlDataAdapter
        ' The comma join with ZONA drops a supplier whose CODZONA has no ZONA row. A NULL
        ' CODPLANCUENTA is returned as 0, the value Insertar and Modificar map back to NULL. The
        ' account number and description come from the same company's PLANCUENTAS, or '' when
        ' there is none. VALIDEZ is formatted with CONVERT style 103, as dd/mm/yyyy.
        da = New SqlDataAdapter("SELECT P.CODUSUARIO, RTRIM(P.NOMBRE) AS NOMBRE, RTRIM(P.APELLIDO) AS APELLIDO, " & Chr(13) & _
        "RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, P.FECGRA, RTRIM(P.NUMCEDULA) AS NUMCEDULA, RTRIM(P.RUC) AS RUC, RTRIM(BENEFICIARIO)BENEFICIARIO," & Chr(13) & _
        "RTRIM(P.DIRECCION) AS DIRECCION, RTRIM(P.TELEFONO)AS TELEFONO, RTRIM(P.CELULAR) AS CELULAR, RTRIM(P.FAX) AS FAX, " & Chr(13) & _
        "RTRIM(P.EMAIL) AS EMAIL, RTRIM(P.WEB) AS WEB, RTRIM(P.OBSERVACION) AS OBSERVACION, RTRIM(P.CODZONA) AS CODZONA, RTRIM(Z.NUMZONA) AS NUMZONA, " & Chr(13) & _
        "RTRIM(Z.DESZONA) AS DESZONA,isnull(P.CODPLANCUENTA,0) as CODPLANCUENTA, isnull((Select rtrim(PLA.NUMPLANCUENTA) from PLANCUENTAS PLA where PLA.CODPLANCUENTA = P.CODPLANCUENTA and PLA.CODEMPRESA = " & cod_empresa & "), '') as NUMPLANCUENTA, isnull((Select rtrim(PLA.DESPLANCUENTA) from PLANCUENTAS PLA where PLA.CODPLANCUENTA = P.CODPLANCUENTA and PLA.CODEMPRESA = " & cod_empresa & "), '') as DESPLANCUENTA, " & Chr(13) & _
        "ISNULL(RTRIM(P.TIMBRADO),'') AS TIMBRADO, ISNULL(CONVERT(VARCHAR(10), p.validez,103),'') AS VALIDEZ, ISNULL(P.EXENTO,0) AS EXENTO, ISNULL(P.NOINTEGRARPAGOSANI,0) AS NOINTEGRARPAGOSANI " & Chr(13) & _
        "FROM PROVEEDOR P, ZONA Z " & Chr(13) & _
        "WHERE P.CODPROVEEDOR = " & codigo_de_busqueda & " AND P.CODEMPRESA = " & cod_empresa & " AND P.CODZONA = Z.CODZONA", cnn)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        Return ds
    End Function
    'Estos son los metodos para cuando hay que rellenar un combo
    Function Dsstock1() As DataSet
        ' Unlike DsRecorrerCodigo, this has no company filter and no ORDER BY, so it returns the
        ' codes of all companies in whatever order the server gives.
        cnn = New SqlConnection()
        cnn = ser.Abrir()
        da = New SqlDataAdapter
        da = New SqlDataAdapter("SELECT CODPROVEEDOR FROM PROVEEDOR", cnn)
        ' This local ds hides the field of the same name, so the field is left unchanged by this
        ' method.
        Dim ds As New DataSet
        da.Fill(ds)
        cnn.Close()
        Return ds
    End Function

    ''' <summary>
    ''' Builds a table named "ZONA" with a CODIGO column and a DESCRIPCION column for each zone of
    ''' the company, ordered by zone name.
    ''' </summary>
    Function dtZona(ByVal codEmpresa As Long) As DataTable
        dt = New DataTable("ZONA")
        cmd = New SqlCommand
        cnn = ser.Abrir()
        sql = ""
        ' DESCRIPCION is built as "zone / country / department / city", for example "Centro /
        ' Paraguay / Central / Luque". The inner joins leave out any zone whose city, department
        ' or country row is missing.
        sql = "SELECT (RTRIM(Z.DESZONA)+' / '+RTRIM(P.DESPAIS)+' / '+RTRIM(D.DESDEPARTAMENTO)+' / '+RTRIM(C.DESCIUDAD)) AS DESCRIPCION, Z.CODZONA AS CODIGO FROM ZONA Z INNER JOIN CIUDAD C ON Z.CODCIUDAD = C.CODCIUDAD INNER JOIN DEPARTAMENTO D ON C.CODDEPARTAMENTO = D.CODDEPARTAMENTO  INNER JOIN PAIS P ON D.CODPAIS = P.CODPAIS WHERE Z.CODEMPRESA = " & codEmpresa & " ORDER BY Z.DESZONA"
        Try
            With cmd
                .Connection = cnn
                .CommandText = sql
                da = New SqlDataAdapter(cmd)
                da.Fill(dt)
            End With
        Catch ex As Exception
            ' On error the message is shown and the method returns dt as far as it was filled,
            ' possibly with no rows, instead of throwing.
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(cnn)
        End Try
        dtZona = dt

    End Function

    ''' <summary>
    ''' Returns, as a string, the highest NUMPROVEEDOR among the company's rows that ISNUMERIC
    ''' accepts, or "0" when there are none; non-numeric supplier numbers are ignored.
    ''' </summary>
    Function UltimoNumero(ByVal codEmpresa As Long) As String
        cmd = New SqlCommand
        cnn = ser.Abrir()
        sql = ""
        sql = "SELECT ISNULL(MAX(CAST(NUMPROVEEDOR AS NUMERIC(10))),0) AS ULTIMO FROM PROVEEDOR WHERE ISNUMERIC(NUMPROVEEDOR) = 1 AND CODEMPRESA = " & codEmpresa & ""
        Try
            With cmd
                .Connection = cnn
                .CommandText = sql
                dr = .ExecuteReader
                While dr.Read
                    ' The aggregate always yields exactly one row, so the loop runs once. The
                    ' NUMERIC value is converted to a String on assignment; for example, 42
                    ' becomes "42".
                    UltimoNumero = dr("ULTIMO")
                End While
            End With
        Catch ex As Exception
            ' After this message the function ends without assigning a result, so the caller
            ' receives Nothing.
            MsgBox(ex.ToString)
        Finally
            dr.Close()
            ser.Cerrar(cnn)
        End Try
    End Function
End Class
