Imports System.Data.SqlClient

''' <summary>
''' Reads and writes one code/description table that no data class covers (BANCO, PAIS, MONEDA,
''' ...), for the maintenance screens: the key column (numbered with MaximoMas1), the number the
''' user types (none in PAIS, DEPARTAMENTO, CIUDAD, IVA has one), the description, the company
''' column (none in the tables shared by every company) and the other columns a screen adds.
''' Each change runs in a transaction named after the method, with its audit row, as the data
''' classes do. Table and column names come from the screens; the values go as parameters.
''' </summary>
Public Class TablaSimple

    Public ReadOnly Tabla, CampoCodigo, CampoNumero, CampoDescripcion, CampoEmpresa, NombreAuditoria As String
    ''' <summary>The other columns written, in the order of the values given to Insertar and Modificar.</summary>
    Public ReadOnly Otros As New List(Of String)

    Dim ser As New BD.ABD
    Dim sentFuncion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria

    Public Sub New(ByVal tabla As String, ByVal campoCodigo As String, ByVal campoNumero As String, ByVal campoDescripcion As String, ByVal campoEmpresa As String, ByVal nombreAuditoria As String)
        Me.Tabla = tabla
        Me.CampoCodigo = campoCodigo
        Me.CampoNumero = campoNumero
        Me.CampoDescripcion = campoDescripcion
        Me.CampoEmpresa = campoEmpresa
        Me.NombreAuditoria = nombreAuditoria
    End Sub

    ''' <summary>The rows of the company (CODIGO, NUMERO, DESCRIPCION) in key order; NUMERO is the key where the table has no number.</summary>
    Public Function DsRecorrerCodigo(ByVal codEmpresa As Long) As DataTable
        Return Leer(Columnas(False) & Filtro(False) & " ORDER BY " & CampoCodigo, Nothing, codEmpresa)
    End Function

    ''' <summary>The row of the key with the other columns, or no row when it is not the company's.</summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long, ByVal codEmpresa As Long) As DataTable
        Return Leer(Columnas(True) & Filtro(True), codigo, codEmpresa)
    End Function

    ''' <summary>Adds the row under the next key and returns that key; 0 when it could not.</summary>
    Public Function Insertar(ByVal numero As String, ByVal descripcion As String, ByVal valores() As Object, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Long
        Dim cnn As SqlConnection = ser.Abrir
        Dim codigo As Long = sentFuncion.MaximoMas1(CampoCodigo, Tabla, cnn)
        Dim myTrans As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "Insertar" & Tabla)
        Dim cmd As SqlCommand = cnn.CreateCommand
        cmd.Transaction = myTrans
        Try
            Dim columnas As String = CampoCodigo & ", " & CampoDescripcion
            Dim marcas As String = "@CODIGO, @DESCRIPCION"
            If CampoNumero <> "" Then columnas &= ", " & CampoNumero : marcas &= ", @NUMERO"
            If CampoEmpresa <> "" Then columnas &= ", " & CampoEmpresa : marcas &= ", @EMPRESA"
            For i As Integer = 0 To Otros.Count - 1
                columnas &= ", " & Otros(i)
                marcas &= ", @OTRO" & i
            Next
            cmd.CommandText = "INSERT INTO " & Tabla & " (" & columnas & ") VALUES (" & marcas & ")"
            Parametros(cmd, codigo, numero, descripcion, valores, codEmpresa)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            auditoria.InsertarTabla(NombreAuditoria, "Código = " & If(CampoNumero = "", CStr(codigo), numero), "Descripción = " & descripcion, 1, 0, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return codigo
        Catch
            Try
                myTrans.Rollback("Insertar" & Tabla)
            Catch
            End Try
            Return 0
        Finally
            ser.Cerrar(cnn)
        End Try
    End Function

    Public Function Modificar(ByVal codigo As Long, ByVal numero As String, ByVal descripcion As String, ByVal valores() As Object, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        Dim sql As String = CampoDescripcion & " = @DESCRIPCION"
        If CampoNumero <> "" Then sql &= ", " & CampoNumero & " = @NUMERO"
        For i As Integer = 0 To Otros.Count - 1
            sql &= ", " & Otros(i) & " = @OTRO" & i
        Next
        Return Escribir("Modificar", "UPDATE " & Tabla & " SET " & sql & Filtro(True), codigo, numero, descripcion, valores, codUsuario, codEmpresa, 0, 1, 0)
    End Function

    Public Function Eliminar(ByVal codigo As Long, ByVal numero As String, ByVal descripcion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        Return Escribir("Eliminar", "DELETE FROM " & Tabla & Filtro(True), codigo, numero, descripcion, Nothing, codUsuario, codEmpresa, 0, 0, 1)
    End Function

    Private Function Escribir(ByVal metodo As String, ByVal sql As String, ByVal codigo As Long, ByVal numero As String, ByVal descripcion As String, ByVal valores() As Object, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal alta As Byte, ByVal modificacion As Byte, ByVal baja As Byte) As Boolean
        Dim cnn As SqlConnection = ser.Abrir
        Dim myTrans As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, metodo & Tabla)
        Dim cmd As SqlCommand = cnn.CreateCommand
        cmd.Transaction = myTrans
        Try
            cmd.CommandText = sql
            Parametros(cmd, codigo, numero, descripcion, valores, codEmpresa)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            auditoria.InsertarTabla(NombreAuditoria, "Código = " & If(CampoNumero = "", CStr(codigo), numero), "Descripción = " & descripcion, alta, modificacion, baja, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch
            Try
                myTrans.Rollback(metodo & Tabla)
            Catch
            End Try
            Return False
        Finally
            ser.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>SELECT ... FROM: the three columns every screen shows, and the other columns when conOtros.</summary>
    Private Function Columnas(ByVal conOtros As Boolean) As String
        Dim sql As String = "SELECT " & CampoCodigo & " AS CODIGO, " & If(CampoNumero = "", CampoCodigo, "RTRIM(" & CampoNumero & ")") & " AS NUMERO, " & _
                            "RTRIM(" & CampoDescripcion & ") AS DESCRIPCION"
        If conOtros Then
            For Each campo As String In Otros
                sql &= ", " & campo
            Next
        End If
        Return sql & " FROM " & Tabla
    End Function

    ''' <summary>The WHERE: the company's rows, and only the key's row when porCodigo.</summary>
    Private Function Filtro(ByVal porCodigo As Boolean) As String
        Dim condiciones As New List(Of String)
        If porCodigo Then condiciones.Add(CampoCodigo & " = @CODIGO")
        If CampoEmpresa <> "" Then condiciones.Add(CampoEmpresa & " = @EMPRESA")
        Return If(condiciones.Count = 0, "", " WHERE " & String.Join(" AND ", condiciones))
    End Function

    Private Function Leer(ByVal sql As String, ByVal codigo As Object, ByVal codEmpresa As Long) As DataTable
        Dim dt As New DataTable(Tabla)
        Dim cnn As SqlConnection = ser.Abrir
        Try
            Using da As New SqlDataAdapter(sql, cnn)
                If codigo IsNot Nothing Then da.SelectCommand.Parameters.AddWithValue("@CODIGO", codigo)
                If CampoEmpresa <> "" Then da.SelectCommand.Parameters.AddWithValue("@EMPRESA", codEmpresa)
                da.Fill(dt)
            End Using
        Finally
            ser.Cerrar(cnn)
        End Try
        Return dt
    End Function

    Private Sub Parametros(ByVal cmd As SqlCommand, ByVal codigo As Long, ByVal numero As String, ByVal descripcion As String, ByVal valores() As Object, ByVal codEmpresa As Long)
        cmd.Parameters.AddWithValue("@CODIGO", codigo)
        If cmd.CommandText.Contains("@DESCRIPCION") Then cmd.Parameters.AddWithValue("@DESCRIPCION", If(descripcion, ""))
        If cmd.CommandText.Contains("@NUMERO") Then cmd.Parameters.AddWithValue("@NUMERO", If(numero, ""))
        If CampoEmpresa <> "" Then cmd.Parameters.AddWithValue("@EMPRESA", codEmpresa)
        For i As Integer = 0 To If(valores Is Nothing, 0, valores.Length) - 1
            If cmd.CommandText.Contains("@OTRO" & i) Then cmd.Parameters.AddWithValue("@OTRO" & i, If(valores(i), DBNull.Value))
        Next
    End Sub

End Class
