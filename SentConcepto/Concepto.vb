' Stores and reads concept rows in table PAGONCCONCEPTO: Insertar, Eliminar and Modificar each run
' one SQL command and then pass that same command to auditoria.InsertarTabla, while the two
' DsRecorrer functions fill and return a DataSet. Every public call opens its own connection
' through ser.Abrir and closes it before returning. The connection, command, adapter and DataSet
' fields are reassigned on every call, so calls on one instance replace each other's values.
Imports System.Data.SqlClient
Imports Funcion

Public Class Concepto

    Dim sql As String
    Dim ser As New BD.ABD
    Dim max As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Dim cmd As SqlCommand
    Dim ds As DataSet
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    Dim cnn As SqlConnection
    Dim strFecha As String
    Dim formato As New Globalization.CultureInfo("es-PY", True)
    Dim fecha As Date
    Dim b As Date

    Public Function Insertar(ByVal codConcepto As Integer, ByVal codUsuario As Integer, ByVal codEmpresa As String, ByVal numConcepto As String, ByVal desconcepto As String) As Integer

        cnn = New SqlConnection
        cnn = ser.Abrir
        ' The codConcepto passed in is discarded and replaced by what max.MaximoMas1 returns for
        ' CODCONCEPTO in PAGONCCONCEPTO. A result of 0 becomes 1, so an empty table starts at key
        ' 1.
        codConcepto = max.MaximoMas1("CODCONCEPTO", "PAGONCCONCEPTO", cnn)
        If codConcepto = 0 Then
            codConcepto = 1
        End If

        b = Date.Parse(Now.ToString(formato), formato)
        strFecha = CStr(b)

        ' There is no Catch here, so a failed insert or audit call reaches the caller as an
        ' exception, unlike Eliminar and Modificar, which return False; Finally still closes the
        ' connection.
        Try

            sql = ""
            ' The integer keys are joined into the SQL text, while the three strings go through
            ' parameters.
            sql = "" & _
            "INSERT INTO " & _
            "PAGONCCONCEPTO(CODCONCEPTO, NUMCONCEPTO, DESCONCEPTO, CODUSUARIO, CODEMPRESA)" & _
            "VALUES(" & _
             " " & codConcepto & ", " & _
             "@NUMCONCEPTO, " & _
             "@DESCONCEPTO, " & _
            codUsuario & ",@CODEMPRESA)"


            cmd = New SqlCommand(sql, cnn)
            ' If(x, String.Empty) turns a Nothing argument into an empty string, so the parameter
            ' always carries a value.
            cmd.Parameters.AddWithValue("@NUMCONCEPTO", If(numConcepto, String.Empty))
            cmd.Parameters.AddWithValue("@DESCONCEPTO", If(desconcepto, String.Empty))
            cmd.Parameters.AddWithValue("@CODEMPRESA", If(codEmpresa, String.Empty))

            cmd.ExecuteNonQuery()
            ' Parameters are cleared so the command reaches the audit call without the insert's
            ' values.
            cmd.Parameters.Clear()
            ' The last numeric flags differ per method: 1,0,0 here, 0,1,0 in Eliminar and 0,0,1 in
            ' Modificar.
            auditoria.InsertarTabla("Concepto", "Código = " & numConcepto, "Descripción = " & desconcepto, 1, 0, 0, codUsuario, codEmpresa, cmd)

        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try

        ' Returns the key computed above rather than one read back from the table.
        Return codConcepto
    End Function

    ''' <summary>
    ''' Deletes by key and company. The key string is trimmed first, so " 7 " matches 7. Returns
    ''' True even when no row matched, and False on any exception, including one from the audit
    ''' call.
    ''' </summary>
    Public Function Eliminar(ByVal valor_de_la_clave_primaria As String, ByVal numconcepto As String, ByVal desconcepto As String, ByVal codusuario As Long, ByVal codempresa As Long) As Boolean

        cnn = ser.Abrir()
        sql = ""

        Try

            sql = "" & _
            "DELETE " & _
            "FROM " & _
            "PAGONCCONCEPTO  " & _
            " WHERE CODCONCEPTO = @CODCONCEPTO  AND CODEMPRESA = " & codempresa & " "

            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@CODCONCEPTO", valor_de_la_clave_primaria.Trim())

            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            auditoria.InsertarTabla("Concepto", "Código = " & numconcepto, "Descripción = " & desconcepto, 0, 1, 0, codusuario, codempresa, cmd)

        Catch
            Return False
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try

        Return True

    End Function

    ''' <summary>
    ''' The WHERE clause filters on CODCONCEPTO alone; CODEMPRESA is written with codEmpresa instead
    ''' of being used as a filter.
    ''' </summary>
    Public Function Modificar(ByVal codEmpresa As Long, ByVal codConcepto As Integer, ByVal codUsuario As Integer, ByVal numConcepto As String, ByVal desConcepto As String) As Boolean
        cnn = New SqlConnection
        cnn = ser.Abrir()

        b = Date.Parse(Now.ToString(formato), formato)
        strFecha = CStr(b)

        Try

            sql = ""
            sql = "" & _
            "UPDATE" & _
            " PAGONCCONCEPTO" & _
            " SET" & _
           " CODUSUARIO = " & codUsuario & "," & _
           " DESCONCEPTO = @DESCONCEPTO," & _
           " NUMCONCEPTO = @NUMCONCEPTO," & _
           " CODEMPRESA =" & codEmpresa & " " & _
            "WHERE CODCONCEPTO =" & codConcepto & " "

            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@DESCONCEPTO", If(desConcepto, String.Empty))
            cmd.Parameters.AddWithValue("@NUMCONCEPTO", If(numConcepto, String.Empty))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            auditoria.InsertarTabla("Concepto", "Código = " & numConcepto, "Descripción = " & desConcepto, 0, 0, 1, codUsuario, codEmpresa, cmd)
        Catch
            Return False
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
        Return True

    End Function

    Public Function DsRecorrerCodigo(ByVal cod_empresa As Long) As DataSet
        cnn = New SqlConnection()
        cnn = ser.Abrir()

        da = New SqlDataAdapter()

        ' Lists every concept key of one company; there is no ORDER BY, so row order is whatever
        ' the server returns.
        da = New SqlDataAdapter("SELECT CODCONCEPTO FROM PAGONCCONCEPTO WHERE CODEMPRESA = " & cod_empresa & "" & "", cnn)
        ds = New DataSet()
        da.Fill(ds)
        cnn.Close()
        ser.Cerrar(cnn)
        Return ds
    End Function

    Public Function DsRecorrerDescripcion(ByVal codigo_de_busqueda As Long, ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlConnection()
        cnn = ser.Abrir()

        da = New SqlDataAdapter()
        sql = ""

        ' RTRIM removes trailing padding from both text columns before they reach the DataSet.
        sql = _
          "SELECT RTRIM(DESCONCEPTO) AS DESCONCEPTO, RTRIM(NUMCONCEPTO) AS NUMCONCEPTO FROM PAGONCCONCEPTO WHERE " & _
          "CODCONCEPTO = " & codigo_de_busqueda & " AND CODEMPRESA = " & codigo_empresa & " "

        da = New SqlDataAdapter(sql, cnn)
        ds = New DataSet()
        da.Fill(ds)
        cnn.Close()
        ser.Cerrar(cnn)
        Return ds
    End Function

End Class
