Imports System.Data.SqlClient
Partial Public Class Funcion
    Public Function Predeterminado(ByVal campo_Cod As String, ByVal campo_Num As String, ByVal campo_Des As String, ByVal nombre_tabla As String, ByVal valor_empresa As Long, Optional ByVal Nombre_Campo_Prioridad As String = "PRIORIDAD") As DataSet
        cnn = New SqlConnection
        cnn = ser.Abrir

        da = New SqlDataAdapter
        sql = ""
        sql = "SELECT " & vbCrLf & _
                " " & campo_Cod & " ," & vbCrLf & _
                " rtrim(" & campo_Num & ") as " & campo_Num & " ," & vbCrLf & _
                " rtrim(" & campo_Des & ") as  " & campo_Des & " " & vbCrLf & _
                " FROM " & nombre_tabla & " " & vbCrLf & _
                " WHERE CODEMPRESA = " & valor_empresa & " " & vbCrLf & _
                " AND " & Nombre_Campo_Prioridad & " = 1"
        da = New SqlDataAdapter(sql, cnn)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        Return ds
    End Function
    Public Function ExistePrioridad(ByVal nombre_tabla As String, ByVal nombre_campo As String, ByVal codigo_empresa As Integer, Optional ByVal nombre_campo_empresa As String = "codempresa", Optional ByVal campo_prioridad As String = "prioridad") As Boolean
        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        sql = "select case " & vbCrLf & _
                "when (select count(*) from " & nombre_tabla & " where " & nombre_campo_empresa & " = " & codigo_empresa & " and " & campo_prioridad & " = 1) <= 0  then 'False' " & vbCrLf & _
                "when (select count(*) from " & nombre_tabla & " where " & nombre_campo_empresa & " = " & codigo_empresa & " and " & campo_prioridad & " = 1) > 0  then 'True' " & vbCrLf & _
                "end as Existe "
        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                If dr.Item("Existe") = "True" Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception

            Finally
                dr.Close()
                ser.Cerrar(cnn)
                ser.Cerrar(cnn)
            End Try
        Finally

        End Try
    End Function
    Public Function EstablerPrioridad(ByVal nombre_tabla As String, ByVal codigo_usuario As Integer, ByVal codigo_empresa As String, Optional ByVal nombre_campo_usuario As String = "CODUSUARIO", Optional ByVal nombre_campo_fecha_de_grabacion As String = "FECGRA", Optional ByVal nombre_campo_empresa As String = "codempresa", Optional ByVal nombre_campo_prioridad As String = "prioridad", Optional Valor_de_prioridad As Integer = 0) As Boolean
        ser = New BD.ABD
        cnn = ser.Abrir

        b = Date.Parse(Now.ToString(formato), formato)
        strFecha = b
        Try
            sql = ""
            sql = "UPDATE " & nombre_tabla & " SET " & nombre_campo_usuario & " = " & codigo_usuario & ", " & _
                    nombre_campo_fecha_de_grabacion & " = '" & strFecha & "', " & nombre_campo_prioridad & " = " & Valor_de_prioridad & " " & _
                    "WHERE " & nombre_campo_empresa & " = @empresa "

            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@empresa", codigo_empresa)
            cmd.ExecuteNonQuery()

        Catch ex As Exception
            Return False
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
        Return True
    End Function
    Public Function DsRecorrerTabla(ByVal nombre_campo_devuelto As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_buscada As String, ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlConnection
        cnn = ser.Abrir()
        da = New SqlDataAdapter
        sql = ""
        sql = "SELECT rtrim(" & nombre_campo_devuelto & ") AS NUMCODIGO FROM " & nombre_tabla & " where " & campo_buscado & " = @valor and codempresa = '" & codigo_empresa & "' "
        da = New SqlDataAdapter(sql, cnn)
        da.SelectCommand.Parameters.AddWithValue("@valor", If(variable_buscada, ""))
        ds = New DataSet
        da.Fill(ds)
        ser.Cerrar(cnn)
        ser.Cerrar(cnn)
        Return ds
    End Function
    Public Function DsRecorrerTablaDistinct(ByVal nombre_campo_devuelto As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_buscada As String, ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlConnection
        cnn = ser.Abrir()
        da = New SqlDataAdapter
        sql = ""
        sql = "SELECT DISTINCT rtrim(" & nombre_campo_devuelto & ") AS NUMCODIGO FROM " & nombre_tabla & " where " & campo_buscado & " = @valor and codempresa = '" & codigo_empresa & "' "
        da = New SqlDataAdapter(sql, cnn)
        da.SelectCommand.Parameters.AddWithValue("@valor", If(variable_buscada, ""))
        ds = New DataSet
        da.Fill(ds)
        ser.Cerrar(cnn)
        ser.Cerrar(cnn)
        Return ds
    End Function
    Public Function ExisteResgistroParaMiEmpresa(ByVal nombre_tabla As String, ByVal codigo_empresa As Long, Optional ByVal campo_de_empresa As String = "CODEMPRESA") As Boolean
        Dim maximo As Long = -1
        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        sql = "SELECT MAX(" & campo_de_empresa & ") AS maximo FROM " & nombre_tabla & " where " & campo_de_empresa & " = " & codigo_empresa & " "
        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                maximo = dr.Item("maximo")
                Return True
            Catch ex As Exception
                Return False
            Finally
                dr.Close()
                ser.Cerrar(cnn)
                ser.Cerrar(cnn)
            End Try
        Finally

        End Try
    End Function
    Public Function Validar_Tabla(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String, ByVal codigo_empresa As String) As Long
        'se verifica que el codigo ingresade o el numero ingresado no exista previamente  
        ser = New BD.ABD
        cnn = ser.Abrir
        Dim maximo As Long
        Dim m As String = ""
        sql = ""
        ' The screens add conditions after the company's code ("1 AND CODPROVEEDOR = 2"): they follow it in the WHERE.
        Dim condiciones As String = ""
        If codigo_empresa IsNot Nothing AndAlso codigo_empresa.Trim.Contains(" ") Then
            condiciones = codigo_empresa.Trim.Substring(codigo_empresa.Trim.IndexOf(" "))
            codigo_empresa = codigo_empresa.Trim.Substring(0, codigo_empresa.Trim.IndexOf(" "))
        End If
        sql = "SELECT ISNULL(MAX(" & nombre_campo & "), 0) AS maximo FROM " & nombre_tabla & " where " & campo_buscado & _
              " = @valor and codempresa = @empresa " & condiciones

        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@valor", If(variable_ingresada, ""))
            cmd.Parameters.AddWithValue("@empresa", codigo_empresa)
            cmd.CommandTimeout() = 900000000
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                m = dr.Item("maximo").ToString
                maximo = dr.Item("maximo")
                Return maximo
            Catch ex As Exception
                Return 0
            Finally
                dr.Close()
                ser.Cerrar(cnn)
                ser.Cerrar(cnn)
            End Try
        Finally

        End Try
    End Function
    Public Function Moneda_Predeterminada(ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlConnection
        cnn = ser.Abrir()
        sql = ""
        sql = "SELECT  CODMONEDA, CODUSUARIO, CODEMPRESA, rtrim(NUMMONEDA) as NUMMONEDA, rtrim(DESMONEDA) as DESMONEDA, FECGRA, PRIORIDAD, rtrim(SIMBOLO) as SIMBOLO FROM MONEDA WHERE codempresa = " & codigo_empresa & " AND prioridad = 1"
        da = New SqlDataAdapter(sql, cnn)
        ds = New DataSet
        da.Fill(ds)
        ser.Cerrar(cnn)
        ser.Cerrar(cnn)
        Return ds
    End Function
    Public Function Moneda_Cotizacion(ByVal codigo_empresa As Long, ByVal codigo_moneda As Long, Optional ByVal fecha As String = "no hay") As DataSet
        cnn = New SqlConnection
        cnn = ser.Abrir()

        If fecha = "no hay" Then
            b = Date.Parse(Now.ToString(formato), formato)
            strFecha = b
            fecha = strFecha
        End If

        sql = ""
        sql = "DECLARE @mone numeric(9), @mone2 numeric(9), @empre numeric(9), @fecha char(30) " & vbCrLf & _
                "set @empre = " & codigo_empresa & " " & vbCrLf & _
                "set @mone =  " & codigo_moneda & " /*(select codmoneda from moneda WHERE CODEMPRESA = @empre AND PRIORIDAD = 1)*/ " & vbCrLf & _
                "set @mone2 = (SELECT moneda2 FROM CONFIGURACION WHERE CODEMPRESA = @empre) " & vbCrLf & _
                "set @fecha = @pfecha" & vbCrLf & _
                "select C.Moneda1, (SELECT rtrim(M.DESMONEDA) FROM MONEDA M WHERE C.Moneda1 = M.CODMONEDA) AS DesMoneda1,  " & vbCrLf & _
                "(SELECT rtrim(M.NUMMONEDA) FROM MONEDA M WHERE C.Moneda1 = M.CODMONEDA) AS NumMoneda1, " & vbCrLf & _
                "(SELECT rtrim(M.SIMBOLO) FROM MONEDA M WHERE C.Moneda1 = M.CODMONEDA) AS SimMoneda1, " & vbCrLf & _
                "C.Moneda2, (SELECT rtrim(M.DESMONEDA) FROM MONEDA M WHERE C.Moneda2 = M.CODMONEDA) as Desmoneda2, " & vbCrLf & _
                "(SELECT rtrim(M.NUMMONEDA) FROM MONEDA M WHERE C.Moneda2 = M.CODMONEDA) AS NumMoneda2, " & vbCrLf & _
                "(SELECT rtrim(M.SIMBOLO) FROM MONEDA M WHERE C.Moneda2 = M.CODMONEDA) AS SimMoneda2, " & vbCrLf & _
                "ISNULL((select factorventa from cotizacion where fechamovimiento = (select max(fechamovimiento) as Maximo from cotizacion where codempresa = @empre and codmoneda = @mone " & vbCrLf & _
                "and fechamovimiento <= @fecha)AND CODEMPRESA = @empre and codmoneda = @mone), 0) as Cotizacion1Venta, " & vbCrLf & _
                "ISNULL((select factorCobro from cotizacion where fechamovimiento = (select max(fechamovimiento) as Maximo from cotizacion where codempresa = @empre and codmoneda = @mone " & vbCrLf & _
                "and fechamovimiento <= @fecha)AND CODEMPRESA = @empre and codmoneda = @mone), 0) as Cotizacion1Compra, " & vbCrLf & _
                "ISNULL((select factorventa from cotizacion where fechamovimiento = (select max(fechamovimiento) as Maximo from cotizacion where codempresa = @empre and codmoneda = @mone2 " & vbCrLf & _
                "and fechamovimiento <= @fecha)AND CODEMPRESA = @empre and codmoneda = @mone2), 0) as Cotizacion2Venta, " & vbCrLf & _
                "ISNULL((select factorCobro from cotizacion where fechamovimiento = (select max(fechamovimiento) as Maximo from cotizacion where codempresa = @empre and codmoneda = @mone2 " & vbCrLf & _
                "and fechamovimiento <= @fecha) AND CODEMPRESA = @empre and codmoneda = @mone2), 0) as Cotizacion2Compra " & vbCrLf & _
                "FROM Configuracion C " & vbCrLf & _
                "WHERE C.CODEMPRESA = @empre "

        da = New SqlDataAdapter(sql, cnn)
        da.SelectCommand.Parameters.AddWithValue("@pfecha", If(fecha, ""))
        ds = New DataSet
        da.Fill(ds)
        ser.Cerrar(cnn)
        ser.Cerrar(cnn)
        Return ds
    End Function
    Public Function Descripcion_Tabla(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String, ByVal codigo_empresa As String) As String
        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        sql = "SELECT RTRIM(" & nombre_campo & ") AS DESCRIPCION FROM " & nombre_tabla & "" & _
              " WHERE " & campo_buscado & " = @valor AND CODEMPRESA = @empresa "
        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@valor", If(variable_ingresada, ""))
            cmd.Parameters.AddWithValue("@empresa", codigo_empresa)
            cmd.CommandTimeout() = 300000
            dr = cmd.ExecuteReader
            Dim desc As String = ""
            Try
                Do While dr.Read()
                    desc = dr.Item("DESCRIPCION")
                    Return dr.Item("DESCRIPCION")
                Loop
            Catch ex As Exception
                Return CStr(0)
            Finally
                dr.Close()
                ser.Cerrar(cnn)
                ser.Cerrar(cnn)
            End Try
        Catch ex As Exception
            MsgBox(ex.ToString())
        Finally
        End Try
        Return CStr(0)
    End Function
    Public Function Descripcion_Tabla_Sum(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String, ByVal codigo_empresa As String) As String
        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        sql = "SELECT CAST(RTRIM(" & nombre_campo & ") AS NUMERIC) AS DESCRIPCION FROM " & nombre_tabla & "" & _
              " WHERE " & campo_buscado & " = @valor AND CODEMPRESA = @empresa "
        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@valor", If(variable_ingresada, ""))
            cmd.Parameters.AddWithValue("@empresa", codigo_empresa)
            cmd.CommandTimeout() = 300000
            dr = cmd.ExecuteReader
            Dim desc As String = ""
            Try
                Do While dr.Read()
                    desc = dr.Item("DESCRIPCION")
                    Return dr.Item("DESCRIPCION")
                Loop
            Catch ex As Exception
                Return CStr(0)
            Finally
                dr.Close()
                ser.Cerrar(cnn)
                ser.Cerrar(cnn)
            End Try
        Catch ex As Exception
            MsgBox(ex.ToString())
        Finally
        End Try
        Return CStr(0)
    End Function
    Public Function Buscar_Tabla(ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, ByVal nombre_campo_descripcion As String, ByVal nombre_tabla As String, ByVal sentencia_where As String, ByVal codigo_empresa As Long, Optional ByVal Orden As Integer = 0) As SqlDataReader
        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        Select Case Orden
            Case 0
                sql = "SELECT " & nombre_campo_codigo & " as Codigo, rtrim(" & nombre_campo_numcodigo & ") as NumCodigo, " & nombre_campo_descripcion & " AS Descripcion FROM " & nombre_tabla & " where " & sentencia_where & " " & codigo_empresa & " ORDER BY " & nombre_campo_numcodigo & " "
            Case 1
                sql = "SELECT " & nombre_campo_codigo & " as Codigo, rtrim(" & nombre_campo_numcodigo & ") as NumCodigo, " & nombre_campo_descripcion & " AS Descripcion FROM " & nombre_tabla & " where " & sentencia_where & " " & codigo_empresa & " ORDER BY " & nombre_campo_descripcion & " "
        End Select
        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            Return dr
        Finally
        End Try
    End Function
    Public Function SistemasExiste(ByVal Nombre_Del_Sistema_A_Buscar As String, ByVal Codigo_De_Empresa As Long) As Boolean
        ser = New BD.ABD
        cnn = ser.Abrir

        sql = "SELECT CODSISTEMAS AS CODIGO FROM SISTEMAS WHERE Dessistemas Like(@nombre) AND CODEMPRESA = " & Codigo_De_Empresa & " "
        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@nombre", If(Nombre_Del_Sistema_A_Buscar, ""))
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                If dr.Item("Codigo") > 0 Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception

            Finally
                dr.Close()
                ser.Cerrar(cnn)
            End Try
        Finally

        End Try
    End Function
    Public Function InsertarSistemas(ByVal Codigo_De_Usuario As Long, _
                                     ByVal Codigo_De_Empresa As Long, _
                                     ByVal Num_Sistemas As String, _
                                     ByVal Descripcion_De_Sistemas As String) As Boolean
        ser = New BD.ABD
        cnn = New SqlConnection
        cnn = ser.Abrir

        Dim Maximo_Mas_1 As Long = MaximoMas1("CODSISTEMAS", "SISTEMAS", cnn)
        If Maximo_Mas_1 = 0 Then Maximo_Mas_1 = 1


        Dim command As SqlCommand = New SqlCommand
        command.Connection = cnn

        Dim transaction As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "Sistemas")

        command.Transaction = transaction
        Try
            sql = ""
            sql = "INSERT INTO SISTEMAS(CODSISTEMAS, CODUSUARIO, CODEMPRESA, NUMSISTEMAS, DESSISTEMAS, FECGRA) " & vbCrLf & _
                  " VALUES (" & Maximo_Mas_1 & ", " & Codigo_De_Usuario & ", " & Codigo_De_Empresa & ", @num, " & _
                  " @descripcion, GETDATE())"

            command.CommandText = sql
            command.Parameters.AddWithValue("@num", If(Num_Sistemas, ""))
            command.Parameters.AddWithValue("@descripcion", If(Descripcion_De_Sistemas, ""))
            command.ExecuteNonQuery()
            transaction.Commit()
            Return True

        Catch ex As Exception
            Try
                transaction.Rollback("Sistemas")
            Catch exok As SqlException
                If transaction.Connection IsNot Nothing Then
                    Return False
                Else
                    MsgBox(exok.ToString)
                End If
            End Try
            MsgBox(ex.ToString)
            Return False
        Finally
            ser.Cerrar(cnn)
            ser.Cerrar(cnn)
        End Try
    End Function
    Public Function ModulosExiste(ByVal Codigo_De_Modulo As Long, ByVal Codigo_De_Sistemas As Long, ByVal Codigo_De_Empresa As Long) As Boolean
        ser = New BD.ABD
        cnn = ser.Abrir

        sql = "SELECT CODMODULO AS CODIGO FROM MODULOS " & _
              "WHERE CODMODULO = " & Codigo_De_Modulo & " AND CODSISTEMAS = " & _
        Codigo_De_Sistemas & " AND CODEMPRESA = " & Codigo_De_Empresa & ""
        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                If dr.Item("Codigo") > 0 Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception

            Finally
                dr.Close()
                ser.Cerrar(cnn)
                ser.Cerrar(cnn)
            End Try
        Finally

        End Try
    End Function
    Public Function InsertarModulo(ByVal Codigo_De_Modulo As Long, _
                                   ByVal Codigo_De_Sistemas As Long, _
                                   ByVal Descripcion_De_Modulo As String, _
                                   ByVal Codigo_De_Usuario As Long, _
                                   ByVal Codigo_De_Empresa As Long) As Boolean
        ser = New BD.ABD
        cnn = New SqlConnection
        cnn = ser.Abrir

        Dim command As SqlCommand = cnn.CreateCommand()
        Dim transaction As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarModulos")
        command.Connection = cnn
        command.Transaction = transaction

        Try
            sql = ""
            sql = "INSERT INTO MODULOS(CODMODULO, CODSISTEMAS, CODEMPRESA, DESMODULO, USUARIO, FECGRA) " & vbCrLf & _
                  " VALUES (" & Codigo_De_Modulo & ", " & Codigo_De_Sistemas & ", " & Codigo_De_Empresa & ", " & _
                  "@descripcion, " & Codigo_De_Usuario & ", GETDATE())"
            command.CommandText = sql
            command.Parameters.AddWithValue("@descripcion", If(Descripcion_De_Modulo, ""))
            command.ExecuteNonQuery()
            transaction.Commit()
            Return True

        Catch ex As Exception

            Try
                transaction.Rollback("InsertarModulos")
            Catch exok As SqlException
                If transaction.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(cnn)
            ser.Cerrar(cnn)
        End Try
    End Function
    Public Function ModificarModulos(ByVal Codigo_De_Modulo As Long, _
                                    ByVal Codigo_De_Sistemas As Long, _
                                    ByVal Codigo_De_Usuario As Long, _
                                    ByVal ModSelect As Integer, _
                                    ByVal ModInsert As Integer, _
                                    ByVal ModUpdate As Integer, _
                                    ByVal ModDelete As Integer, _
                                    ByVal ModPrint As Integer, _
                                    ByVal ModVencidas As Integer, _
                                    ByVal ModLimiteCredito As Integer, _
                                    ByVal ModDesc As Integer, _
                                    ByVal ModAnular As Integer, _
                                    ByVal Codigo_De_Empresa As Long) As Boolean
        cnn = New SqlConnection
        cnn = ser.Abrir
        Dim command As SqlCommand = cnn.CreateCommand()
        b = Date.Parse(Now.ToString(formato), formato)
        strFecha = b
        Dim transaction As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "UpdateModulo")
        command.Connection = cnn
        command.Transaction = transaction
        Try
            sql = "UPDATE MODULOS SET [SELECT] = " & ModSelect & ", " & _
                  "[INSERT] = " & ModInsert & ", [UPDATE] = " & ModUpdate & ", " & _
                  "[DELETE] = " & ModDelete & ", [PRINT] = " & ModPrint & ", " & _
                  "VENCIDAS = " & ModVencidas & ", " & _
                  "LIMITECREDITO = " & ModLimiteCredito & ", " & _
                  "[DESC] = " & ModDesc & ", " & _
                  "ANULAR = " & ModAnular & ", " & _
                  "FECGRA = '" & strFecha & "' WHERE CODMODULO = " & Codigo_De_Modulo & " AND CODSISTEMAS = " & _
                  Codigo_De_Sistemas & " AND USUARIO = " & Codigo_De_Usuario & " AND CODEMPRESA = @empresa"
            command.CommandText = sql
            command.Parameters.AddWithValue("@empresa", Codigo_De_Empresa)
            Dim filas As Integer = command.ExecuteNonQuery()
            transaction.Commit()
            Return filas > 0
        Catch ex As Exception
            Try
                transaction.Rollback("UpdateModulo")
            Catch exok As SqlException
                If transaction.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(cnn)
            ser.Cerrar(cnn)
        End Try
    End Function
End Class
