' Reads accounting parameters and identification types from SQL Server, and adds a company check
' and a word-wrap helper to Funcion. BuscarParametro creates a new ABD object, opens a connection
' through it and hands back a live reader. TipoIdentificacion reuses that ser object and returns a
' disconnected DataSet. Because TipoIdentificacion does not create ser itself, ser must already be
' assigned, as BuscarParametro does.
Imports BD
Imports System.Data
Imports System.Data.SqlClient
Partial Public Class Funcion
    'Busca parametro
    Public Function BuscarParametro(ByVal Codigo_Empresa As Long) As SqlDataReader
        ser = New ABD
        cnn = ser.Abrir()
        sql = ""
        ' ISNULL and RTRIM turn null amounts into 0 and null texts into trimmed empty strings, so
        ' readers of these columns need no DBNull checks; the company code is inserted as a
        ' number.
        sql = " SELECT CODCONPARAMETRO, CUENTAIVADEBE, CUENTAIVAHABER, ISNULL(CUENTACOMPRA,0) AS CUENTACOMPRA, ISNULL(CUENTAVENTA,0) AS CUENTAVENTA, CUENTARESULTADO, FIN, PERIODOMES, " & _
                " CUENTAREVALUO, CUENTADEPRECIACION, CUENTADEPREACUMULADA," & _
                " ISNULL(CUENTATEMPORAL1,0) AS CUENTATEMPORAL1, ISNULL(CUENTATEMPORAL2,0) AS CUENTATEMPORAL2, ISNULL(CUENTATEMPORAL3,0) AS CUENTATEMPORAL3, " & _
                " ISNULL(CUENTATEMPORAL4,0) AS CUENTATEMPORAL4, FORMULARIONRO, NROORDEN2, CODUSUARIO, CODEMPRESA, CODSUCURSAL, CODMODELO, RTRIM(ISNULL(NOMEMPRESA,  '')) AS NOMEMPRESA, RTRIM(ISNULL(NOMCONTADOR, '')) AS NOMCONTADOR, RTRIM(ISNULL(RUCREPRESENTANTE, '')) AS RUCREPRESENTANTE, " & _
                " RTRIM(ISNULL(RUCCONTRIBUYENTE, '')) AS RUCCONTRIBUYENTE, RTRIM(ISNULL(RUCCONTADOR, '')) AS RUCCONTADOR, INICIO, MES, FECGRA,  " & _
                " ISNULL(IVA_VENTAS,0)IVA_VENTAS, ISNULL(IRE_VENTAS,0)IRE_VENTAS, ISNULL(IRP_RSP_VENTAS,0)IRP_RSP_VENTAS, ISNULL(NOIMPUTA_VENTAS,0)NOIMPUTA_VENTAS,   " & vbCrLf & _
                " ISNULL(IVA_COMPRAS,0)IVA_COMPRAS, ISNULL(IRE_COMPRAS,0)IRE_COMPRAS, ISNULL(IRP_RSP_COMPRAS,0)IRP_RSP_COMPRAS, ISNULL(NOIMPUTA_COMPRAS,0)NOIMPUTA_COMPRAS,   " & vbCrLf & _
                "ULTIMOASIENTO FROM CONPARAMETRO WHERE CODEMPRESA = " & CStr(Codigo_Empresa) + ""
        cmd = New SqlCommand(sql, cnn)
        ' The reader is returned still open on cnn. The caller owns it and must close it, which also
        ' closes that connection.
        dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        Try
            Return dr
        Catch
            Return Nothing
        Finally
        End Try
    End Function

    Public Function TipoIdentificacion() As DataSet
        Dim dt As New DataTable("Table")
        cnn = New SqlConnection
        cnn = ser.Abrir()
        sql = ""
        sql = "select rtrim(DESCRIPCION) as Nombre, CODIDENTIFICACION as Codigo from TIPOIDENTIFICACION  ORDER BY CODIGO"
        da = New SqlDataAdapter(sql, cnn)
        ds = New DataSet
        da.Fill(dt)
        Dim Fila As DataRow
        ' A "NO ASIGNADO" row with code 0 is added after the fill, and the later sort by Codigo
        ' places it among the real codes by that value.
        Fila = dt.NewRow
        Fila("Nombre") = "NO ASIGNADO"
        Fila("Codigo") = "0"
        dt.Rows.Add(Fila)
        dt.DefaultView.Sort = "Codigo"
        ' ToTable turns the sorted view into a new table, because setting the sort alone does not
        ' reorder dt.Rows.
        dt = dt.DefaultView.ToTable
        ds.Tables.Add(dt.Copy)
        ser.Cerrar(cnn)
        Return ds
    End Function

    Public Function EsMolinos() As Boolean
        ' True only when the RUCCONTRIBUYENTE text fetched from EMPRESA equals the fixed string
        ' exactly, with no trimming done here.
        Dim ruc As String = Descripcion_Tabla("RUCCONTRIBUYENTE", "EMPRESA", "CODEMPRESA", 1, 1)
        If ruc = "80005366-4" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Greedy word wrap: the current line is flushed when adding the next word would pass
    ''' longitudMaxima, measured without the trailing space. For "uno dos tres" with 7, "uno dos" is
    ''' 7 and fits, while "uno dos tres" is 12, so the result is "uno dos" and "tres". A word longer
    ''' than the limit stays whole on its own line, and empty input yields one empty string.
    ''' </summary>
    Public Function DividirTexto(texto As String, longitudMaxima As Integer) As List(Of String)
        Dim palabras As String() = texto.Split(" "c)
        Dim lineas As New List(Of String)()
        Dim lineaActual As String = ""

        For Each palabra As String In palabras
            If (lineaActual & palabra).Length > longitudMaxima Then
                lineas.Add(lineaActual.Trim())
                lineaActual = ""
            End If

            lineaActual += palabra & " "
        Next

        lineas.Add(lineaActual.Trim())

        Return lineas
    End Function

End Class
