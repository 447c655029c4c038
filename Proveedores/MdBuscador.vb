''' <summary>
''' The table search the screens open with Buscar_Tabla (the "*" key, the Buscar buttons). The
''' chosen row is left in the Campo* fields; after a cancelled search they hold "0".
''' </summary>
Public Module MdBuscador

    Public Campo_clave_tablas As String = "0"
    Public Campo_numero_tablas As String = "0"
    Public Campo_descripcion_tablas As String = "0"
    Public Campo1_clave As String = "0"
    Public Campo2_clave As String = "0"
    Public Campo3_clave As String = "0"
    Public Campo4_clave As String = "0"

    ''' <summary>
    ''' Lists the rows of nombre_tabla (code, number, description and up to four more columns,
    ''' through Funcion.CargarBuscadorGrilla) and leaves the chosen one in the Campo* fields. The
    ''' 17th and 18th arguments (a fifth column and its title) and the 19th are accepted for the
    ''' callers that pass them; the grid shows the four extra columns CargarBuscadorGrilla builds.
    ''' </summary>
    Public Sub Buscar_Tabla(ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, _
                            Optional ByVal Titulo_Buscador As String = "", Optional ByVal sentencia_where As String = "", _
                            Optional ByVal group_by As String = "", Optional ByVal having As String = "", _
                            Optional ByVal opCampo1 As String = "", Optional ByVal opCampo1Text As String = "", _
                            Optional ByVal opCampo2 As String = "", Optional ByVal opCampo2Text As String = "", _
                            Optional ByVal opCampo3 As String = "", Optional ByVal opCampo3Text As String = "", _
                            Optional ByVal opCampo4 As String = "", Optional ByVal opCampo4Text As String = "", _
                            Optional ByVal opCampo5 As String = "", Optional ByVal opCampo5Text As String = "", _
                            Optional ByVal orden_by As String = "")
        Campo_clave_tablas = "0"
        Campo_numero_tablas = "0"
        Campo_descripcion_tablas = "0"
        Campo1_clave = "0"
        Campo2_clave = "0"
        Campo3_clave = "0"
        Campo4_clave = "0"

        Dim datos As New Global.Funcion.Funcion
        Dim dt As DataTable = datos.CargarBuscadorGrilla(nombre_tabla, nombre_campo_codigo, nombre_campo_numcodigo, nombre_campo_descripcion, _
                                                           CStr(EmpCodigo), 0, If(sentencia_where, ""), If(group_by, ""), If(having, ""), If(orden_by, ""), _
                                                           If(opCampo1, ""), If(opCampo2, ""), If(opCampo3, ""), If(opCampo4, ""))
        If dt Is Nothing Then Exit Sub

        Using frm As New Buscador(dt, Titulo_Buscador, opCampo1Text, opCampo2Text, opCampo3Text, opCampo4Text)
            If frm.ShowDialog() <> DialogResult.OK OrElse frm.Elegida Is Nothing Then Exit Sub
            Dim fila As DataRow = frm.Elegida
            Campo_clave_tablas = fila("CODIGO").ToString.Trim
            Campo_numero_tablas = fila("NUMCODIGO").ToString.Trim
            Campo_descripcion_tablas = fila("DESCRIPCION").ToString.Trim
            If dt.Columns.Contains("CAMPO1") Then Campo1_clave = fila("CAMPO1").ToString.Trim
            If dt.Columns.Contains("CAMPO2") Then Campo2_clave = fila("CAMPO2").ToString.Trim
            If dt.Columns.Contains("CAMPO3") Then Campo3_clave = fila("CAMPO3").ToString.Trim
            If dt.Columns.Contains("CAMPO4") Then Campo4_clave = fila("CAMPO4").ToString.Trim
        End Using
    End Sub

End Module
