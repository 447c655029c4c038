Imports System.Data.SqlClient

Partial Public Class Funcion

#Region "Acceso a los modulos"

    ''' <summary>
    ''' Whether the user may open a menu option: the CODMODULO of the user's MODULOS row for the
    ''' module (DESMODULO) of the system (SISTEMAS.NUMSISTEMAS) in the company, or 0 when the user
    ''' has no such row. The rows are the ones ModificarModulos writes, one per module and user.
    ''' </summary>
    Public Function Entrar_OpciondeMenu(ByVal codigo_usuario As Long, ByVal modulo As String, ByVal codigo_empresa As Long, ByVal num_sistemas As String) As Long
        Dim conexion As SqlConnection = ser.Abrir
        Try
            sql = "SELECT ISNULL(MAX(M.CODMODULO), 0) AS CODIGO FROM MODULOS M " & _
                  "INNER JOIN SISTEMAS S ON S.CODSISTEMAS = M.CODSISTEMAS " & _
                  "WHERE RTRIM(M.DESMODULO) = @modulo AND RTRIM(S.NUMSISTEMAS) = @sistema " & _
                  "AND M.USUARIO = @usuario AND M.CODEMPRESA = @empresa"
            Using comando As New SqlCommand(sql, conexion)
                comando.Parameters.AddWithValue("@modulo", If(modulo, "").Trim)
                comando.Parameters.AddWithValue("@sistema", If(num_sistemas, "").Trim)
                comando.Parameters.AddWithValue("@usuario", codigo_usuario)
                comando.Parameters.AddWithValue("@empresa", codigo_empresa)
                Return CLng(comando.ExecuteScalar)
            End Using
        Catch
            ' A failed lookup denies the access, like a missing row.
            Return 0
        Finally
            ser.Cerrar(conexion)
        End Try
    End Function

    ''' <summary>
    ''' Sets the buttons of a maintenance form from the user's permissions on the module:
    ''' [SELECT] the navigation and search buttons, [INSERT] new, [UPDATE] modify, [DELETE] delete.
    ''' False when the user has no permission row for the module; every button is then disabled.
    ''' </summary>
    Public Function Otorgarpermisos_sin_reporte(ByVal modulo As String, ByVal num_sistemas As String, ByVal codigo_usuario As Long, _
                                                ByVal tabla_modulos As String, ByVal tabla_usuario As String, ByVal tabla_sistemas As String, ByVal tabla_modulo_usuario As String, _
                                                ByVal cmdAnterior As Control, ByVal cmdPrimero As Control, ByVal cmdSiguiente As Control, ByVal cmdUltimo As Control, _
                                                ByVal cmdEliminar As Control, ByVal cmdBuscar As Control, ByVal cmdNuevo As Control, ByVal cmdModificar As Control, _
                                                ByVal codigo_empresa As Long) As Boolean
        Dim permisos As DataRow = LeerPermisos(modulo, num_sistemas, codigo_usuario, tabla_modulos, tabla_usuario, tabla_sistemas, codigo_empresa)
        Habilitar(Permiso(permisos, "VER"), cmdAnterior, cmdPrimero, cmdSiguiente, cmdUltimo, cmdBuscar)
        Habilitar(Permiso(permisos, "NUEVO"), cmdNuevo)
        Habilitar(Permiso(permisos, "MODIFICAR"), cmdModificar)
        Habilitar(Permiso(permisos, "ELIMINAR"), cmdEliminar)
        Return permisos IsNot Nothing
    End Function

    ''' <summary>Otorgarpermisos_sin_reporte for the forms that have no modify button.</summary>
    Public Function Otorgarpermisos_sin_AlgunBoton(ByVal modulo As String, ByVal num_sistemas As String, ByVal codigo_usuario As Long, _
                                                   ByVal tabla_modulos As String, ByVal tabla_usuario As String, ByVal tabla_sistemas As String, ByVal tabla_modulo_usuario As String, _
                                                   ByVal cmdAnterior As Control, ByVal cmdPrimero As Control, ByVal cmdSiguiente As Control, ByVal cmdUltimo As Control, _
                                                   ByVal cmdEliminar As Control, ByVal cmdBuscar As Control, ByVal cmdNuevo As Control, _
                                                   ByVal codigo_empresa As Long) As Boolean
        Return Otorgarpermisos_sin_reporte(modulo, num_sistemas, codigo_usuario, tabla_modulos, tabla_usuario, tabla_sistemas, tabla_modulo_usuario, _
                                           cmdAnterior, cmdPrimero, cmdSiguiente, cmdUltimo, cmdEliminar, cmdBuscar, cmdNuevo, Nothing, codigo_empresa)
    End Function

    ''' <summary>Sets the show button of a report form from the user's [PRINT] permission on the module.</summary>
    Public Function Otorgarpermisos_reportes(ByVal modulo As String, ByVal num_sistemas As String, ByVal codigo_usuario As Long, _
                                             ByVal tabla_modulos As String, ByVal tabla_usuario As String, ByVal tabla_sistemas As String, ByVal tabla_modulo_usuario As String, _
                                             ByVal cmdMostrar As Control, ByVal codigo_empresa As Long) As Boolean
        Dim permisos As DataRow = LeerPermisos(modulo, num_sistemas, codigo_usuario, tabla_modulos, tabla_usuario, tabla_sistemas, codigo_empresa)
        Habilitar(Permiso(permisos, "IMPRIMIR"), cmdMostrar)
        Return permisos IsNot Nothing
    End Function

    ''' <summary>
    ''' The permission flags of the user's row for the module, or Nothing when there is none. The
    ''' callers name the tables; the flags are in the modules table (the per-user rows that
    ''' ModificarModulos writes), so the module-user table they also name is not read.
    ''' </summary>
    Private Function LeerPermisos(ByVal modulo As String, ByVal num_sistemas As String, ByVal codigo_usuario As Long, _
                                  ByVal tabla_modulos As String, ByVal tabla_usuario As String, ByVal tabla_sistemas As String, _
                                  ByVal codigo_empresa As Long) As DataRow
        Dim dt As New DataTable("PERMISOS")
        Dim conexion As SqlConnection = ser.Abrir
        Try
            sql = "SELECT ISNULL(M.[SELECT], 0) AS VER, ISNULL(M.[INSERT], 0) AS NUEVO, ISNULL(M.[UPDATE], 0) AS MODIFICAR, " & _
                  "ISNULL(M.[DELETE], 0) AS ELIMINAR, ISNULL(M.[PRINT], 0) AS IMPRIMIR " & _
                  "FROM " & tabla_modulos & " M " & _
                  "INNER JOIN " & tabla_sistemas & " S ON S.CODSISTEMAS = M.CODSISTEMAS " & _
                  "INNER JOIN " & tabla_usuario & " U ON U.CODUSUARIO = M.USUARIO " & _
                  "WHERE RTRIM(M.DESMODULO) = @modulo AND RTRIM(S.NUMSISTEMAS) = @sistema " & _
                  "AND M.USUARIO = @usuario AND M.CODEMPRESA = @empresa"
            Using comando As New SqlCommand(sql, conexion)
                comando.Parameters.AddWithValue("@modulo", If(modulo, "").Trim)
                comando.Parameters.AddWithValue("@sistema", If(num_sistemas, "").Trim)
                comando.Parameters.AddWithValue("@usuario", codigo_usuario)
                comando.Parameters.AddWithValue("@empresa", codigo_empresa)
                Using adaptador As New SqlDataAdapter(comando)
                    adaptador.Fill(dt)
                End Using
            End Using
        Catch
            ' A failed lookup grants nothing, like a missing row.
            Return Nothing
        Finally
            ser.Cerrar(conexion)
        End Try
        If dt.Rows.Count = 0 Then Return Nothing
        Return dt.Rows(0)
    End Function

    Private Shared Function Permiso(ByVal permisos As DataRow, ByVal columna As String) As Boolean
        Return permisos IsNot Nothing AndAlso Val(permisos(columna)) = 1
    End Function

    Private Shared Sub Habilitar(ByVal habilitado As Boolean, ByVal ParamArray botones() As Control)
        For Each boton As Control In botones
            If boton IsNot Nothing Then boton.Enabled = habilitado
        Next
    End Sub

#End Region

#Region "Validaciones de codigos"

    ''' <summary>
    ''' validacion_codigo_dgtabla_dependiente for a description shown in a label (or any control):
    ''' "0" when the code exists (its description is shown), otherwise the message to show.
    ''' </summary>
    Function validacion_codigo_tabla_dependiente(ByVal BotonGrabar As Button, ByVal textbox_codigo As TextBox, ByVal descripcion As Control, ByVal nombre_campo_codigo As String, ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String, ByVal campo_buscado As String, ByVal codigo_empresa As String) As String
        Dim texto As New TextBox
        texto.Text = descripcion.Text
        Dim Mensaje As String = validacion_codigo_dgtabla_dependiente(BotonGrabar, textbox_codigo, texto, nombre_campo_codigo, nombre_tabla, nombre_campo_descripcion, campo_buscado, codigo_empresa)
        descripcion.Text = texto.Text
        Return Mensaje
    End Function

    ''' <summary>
    ''' Checks, while saving is enabled, that a typed code is not already taken: "0" when it is
    ''' free (focus goes on to the next box), otherwise the message to show. A code that is not a
    ''' number (such as the "####" of a new record, numbered on saving) is not looked up.
    ''' </summary>
    Function crear_validated_codigo(ByVal BotonGrabar As Button, ByVal textbox_codigo As TextBox, ByVal textbox_siguiente As TextBox, ByVal nombre_campo_codigo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal codigo_empresa As String) As String
        Dim Mensaje As String = "0"
        If BotonGrabar.Enabled AndAlso IsNumeric(textbox_codigo.Text.Trim) Then
            If Validar_Tabla(nombre_campo_codigo, nombre_tabla, campo_buscado, textbox_codigo.Text.Trim, codigo_empresa) <> 0 Then
                Mensaje = "Codigo ya Existe!!!"
                textbox_codigo.Text = ""
                textbox_codigo.Focus()
                Return Mensaje
            End If
        End If
        If BotonGrabar.Enabled Then textbox_siguiente.Focus()
        Return Mensaje
    End Function

    ''' <summary>
    ''' True when a row of the company has campo_buscado equal to the value and a non-null
    ''' nombre_campo; for text columns, which Validar_Tabla cannot turn into a number.
    ''' </summary>
    Public Function Validar_Tabla_cod_string(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String, ByVal codigo_empresa As String) As Boolean
        Dim conexion As SqlConnection = ser.Abrir
        Try
            sql = "SELECT COUNT(" & nombre_campo & ") AS CANTIDAD FROM " & nombre_tabla & _
                  " WHERE " & campo_buscado & " = @valor AND CODEMPRESA = @empresa"
            Using comando As New SqlCommand(sql, conexion)
                comando.Parameters.AddWithValue("@valor", If(variable_ingresada, ""))
                comando.Parameters.AddWithValue("@empresa", If(codigo_empresa, ""))
                Return CLng(comando.ExecuteScalar) > 0
            End Using
        Finally
            ser.Cerrar(conexion)
        End Try
    End Function

    ''' <summary>
    ''' True when a row matches the condition. A condition ending in "=" (such as
    ''' "... AND CODEMPRESA = ") is completed with the company, any other is joined to
    ''' CODEMPRESA = company.
    ''' </summary>
    Public Function Validar_NumCodigo(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal condicion As String, ByVal codigo_empresa As String) As Boolean
        Dim conexion As SqlConnection = ser.Abrir
        Try
            Dim filtro As String = If(condicion, "").Trim
            If filtro.EndsWith("=") Then
                filtro &= " @empresa"
            Else
                filtro &= " AND CODEMPRESA = @empresa"
            End If
            sql = "SELECT COUNT(" & nombre_campo & ") AS CANTIDAD FROM " & nombre_tabla & " WHERE " & filtro
            Using comando As New SqlCommand(sql, conexion)
                comando.Parameters.AddWithValue("@empresa", If(codigo_empresa, ""))
                Return CLng(comando.ExecuteScalar) > 0
            End Using
        Finally
            ser.Cerrar(conexion)
        End Try
    End Function

    ''' <summary>
    ''' Shows in the label the description of the number typed in a range box: "0" when it exists
    ''' or the box is empty, otherwise the message to show (box and label are then cleared).
    ''' </summary>
    Function descripcion_rango(ByVal textbox_rango As TextBox, ByVal descripcion As Control, ByVal nombre_campo_numcodigo As String, ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String, ByVal codigo_empresa As String) As String
        descripcion.Text = ""
        If textbox_rango.Text.Trim = "" Then Return "0"
        ' Descripcion_Tabla gives "0" when no row has the number.
        Dim texto As String = Descripcion_Tabla(nombre_campo_descripcion, nombre_tabla, nombre_campo_numcodigo, textbox_rango.Text.Trim, codigo_empresa)
        If texto <> "0" Then
            descripcion.Text = texto
            Return "0"
        End If
        textbox_rango.Text = ""
        textbox_rango.Focus()
        Return "Codigo No Existe!!!"
    End Function

    ''' <summary>
    ''' validacion_rango_informe_por_COD on the typed numbers: with both ends filled, "to" may not
    ''' come before "from". The numbers are compared as the report filter compares them
    ''' (armar_condiciones_informe): left-padded with zeros to ten characters.
    ''' </summary>
    Function validacion_rango_informe(ByVal textbox_rango_desde As TextBox, ByVal textbox_rango_hasta As TextBox) As String
        Dim regreso As String = "0"
        Dim desde As String = textbox_rango_desde.Text.Trim
        Dim hasta As String = textbox_rango_hasta.Text.Trim
        If desde.Length <> 0 And hasta.Length <> 0 Then
            If String.CompareOrdinal(desde.PadLeft(10, "0"c), hasta.PadLeft(10, "0"c)) > 0 Then
                regreso = "El Hasta no puede ser menor al desde. Favor Verifique...."
                textbox_rango_hasta.Text = ""
                textbox_rango_hasta.Focus()
            End If
        End If
        Return regreso
    End Function

#End Region

#Region "Consultas"

    ''' <summary>The timbrado (NROTIMBRADO) of the voucher type at this branch and machine in DETPC; "0" when none.</summary>
    Public Function recuperarTimbrado(ByVal codigo_sucursal As Object, ByVal codigo_comprobante As Object, ByVal ip As String, ByVal codigo_empresa As Long) As String
        Dim conexion As SqlConnection = ser.Abrir
        Try
            sql = "SELECT RTRIM(NROTIMBRADO) AS TIMBRADO FROM DETPC WHERE CODSUCURSAL = @sucursal " & _
                  "AND CODCOMPROBANTE = @comprobante AND IP = @ip AND CODEMPRESA = @empresa"
            Using comando As New SqlCommand(sql, conexion)
                comando.Parameters.AddWithValue("@sucursal", Val(codigo_sucursal))
                comando.Parameters.AddWithValue("@comprobante", Val(codigo_comprobante))
                comando.Parameters.AddWithValue("@ip", If(ip, ""))
                comando.Parameters.AddWithValue("@empresa", codigo_empresa)
                Dim timbrado As Object = comando.ExecuteScalar
                If timbrado Is Nothing OrElse IsDBNull(timbrado) OrElse CStr(timbrado).Trim = "" Then Return "0"
                Return CStr(timbrado).Trim
            End Using
        Finally
            ser.Cerrar(conexion)
        End Try
    End Function

    ''' <summary>
    ''' The lowest value of a column, the counterpart of Maximo; nombre_tabla may carry a WHERE.
    ''' 0 when there is none.
    ''' </summary>
    Public Function MinimoFecha(ByVal nombre_campo As String, ByVal nombre_tabla As String) As Long
        Dim conexion As SqlConnection = ser.Abrir
        Try
            sql = "SELECT MIN(" & nombre_campo & ") AS MINIMO FROM " & nombre_tabla
            Using comando As New SqlCommand(sql, conexion)
                Dim minimo As Object = comando.ExecuteScalar
                If minimo Is Nothing OrElse IsDBNull(minimo) Then Return 0
                Return CLng(minimo)
            End Using
        Finally
            ser.Cerrar(conexion)
        End Try
    End Function

    ''' <summary>How many rows have campo_buscado equal to the value (non-null campo only), with no company filter.</summary>
    Public Function Cantidad_De_Registros_anka(ByVal Campo_a_Buscar_Cantidad As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_buscada As Long) As Long
        Dim conexion As SqlConnection = ser.Abrir
        Try
            sql = "SELECT COUNT(" & Campo_a_Buscar_Cantidad & ") AS CANTIDAD FROM " & nombre_tabla & " WHERE " & campo_buscado & " = @valor"
            Using comando As New SqlCommand(sql, conexion)
                comando.Parameters.AddWithValue("@valor", variable_buscada)
                Return CLng(comando.ExecuteScalar)
            End Using
        Finally
            ser.Cerrar(conexion)
        End Try
    End Function

    ''' <summary>
    ''' Moneda_Cotizacion from the SET rates (COTIZACIONSET): the company's two currencies of
    ''' CONFIGURACION and the latest buy and sell rates up to the date, 0 where there is none.
    ''' </summary>
    Public Function Moneda_CotizacionSET(ByVal codigo_empresa As Long, ByVal codigo_moneda As Long, Optional ByVal fecha As String = "no hay") As DataSet
        If fecha = "no hay" Then fecha = Now.ToString("dd/MM/yyyy")
        Dim cotizacion As String = "ISNULL((SELECT TOP 1 S.{0} FROM COTIZACIONSET S WHERE S.CODEMPRESA = @empre AND S.CODMONEDA = {1} " & _
                                   "AND S.FECHAMOVIMIENTO <= CONVERT(DATETIME, @fecha, 103) ORDER BY S.FECHAMOVIMIENTO DESC), 0) AS {2}"
        Dim conexion As SqlConnection = ser.Abrir
        Try
            sql = "SELECT C.MONEDA1, (SELECT RTRIM(M.DESMONEDA) FROM MONEDA M WHERE C.MONEDA1 = M.CODMONEDA) AS DesMoneda1, " & vbCrLf & _
                  "(SELECT RTRIM(M.NUMMONEDA) FROM MONEDA M WHERE C.MONEDA1 = M.CODMONEDA) AS NumMoneda1, " & vbCrLf & _
                  "(SELECT RTRIM(M.SIMBOLO) FROM MONEDA M WHERE C.MONEDA1 = M.CODMONEDA) AS SimMoneda1, " & vbCrLf & _
                  "C.MONEDA2, (SELECT RTRIM(M.DESMONEDA) FROM MONEDA M WHERE C.MONEDA2 = M.CODMONEDA) AS Desmoneda2, " & vbCrLf & _
                  "(SELECT RTRIM(M.NUMMONEDA) FROM MONEDA M WHERE C.MONEDA2 = M.CODMONEDA) AS NumMoneda2, " & vbCrLf & _
                  "(SELECT RTRIM(M.SIMBOLO) FROM MONEDA M WHERE C.MONEDA2 = M.CODMONEDA) AS SimMoneda2, " & vbCrLf & _
                  String.Format(cotizacion, "FACTORVENTA", "@mone", "Cotizacion1Venta") & ", " & vbCrLf & _
                  String.Format(cotizacion, "FACTORCOBRO", "@mone", "Cotizacion1Compra") & ", " & vbCrLf & _
                  String.Format(cotizacion, "FACTORVENTA", "C.MONEDA2", "Cotizacion2Venta") & ", " & vbCrLf & _
                  String.Format(cotizacion, "FACTORCOBRO", "C.MONEDA2", "Cotizacion2Compra") & " " & vbCrLf & _
                  "FROM CONFIGURACION C WHERE C.CODEMPRESA = @empre"
            Using comando As New SqlCommand(sql, conexion)
                comando.Parameters.AddWithValue("@empre", codigo_empresa)
                comando.Parameters.AddWithValue("@mone", codigo_moneda)
                comando.Parameters.AddWithValue("@fecha", If(fecha, ""))
                Dim resultado As New DataSet
                Using adaptador As New SqlDataAdapter(comando)
                    adaptador.Fill(resultado)
                End Using
                Return resultado
            End Using
        Finally
            ser.Cerrar(conexion)
        End Try
    End Function

    ''' <summary>The row of LISTARUC (the taxpayer list) for a RUC number: NUMRUC, CODIGO (check digit) and DENOMINACION.</summary>
    Public Function TraerDatoRUC(ByVal ruc As String) As DataTable
        Dim dt As New DataTable("LISTARUC")
        Dim conexion As SqlConnection = ser.Abrir
        Try
            sql = "SELECT RTRIM(NUMRUC) AS NUMRUC, RTRIM(CODIGO) AS CODIGO, RTRIM(DENOMINACION) AS DENOMINACION FROM LISTARUC WHERE NUMRUC = @ruc"
            Using comando As New SqlCommand(sql, conexion)
                comando.Parameters.AddWithValue("@ruc", If(ruc, "").Trim)
                Using adaptador As New SqlDataAdapter(comando)
                    adaptador.Fill(dt)
                End Using
            End Using
        Finally
            ser.Cerrar(conexion)
        End Try
        Return dt
    End Function

    ''' <summary>True when the company's main currency (MONEDA with PRIORIDAD = 1) uses decimals.</summary>
    Public Function DecimalPrincipal(ByVal codigo_empresa As Long) As Boolean
        Dim conexion As SqlConnection = ser.Abrir
        Try
            sql = "SELECT DECIMALES FROM MONEDA WHERE PRIORIDAD = 1 AND CODEMPRESA = @empresa"
            Using comando As New SqlCommand(sql, conexion)
                comando.Parameters.AddWithValue("@empresa", codigo_empresa)
                Dim decimales As Object = comando.ExecuteScalar
                Return decimales IsNot Nothing AndAlso Not IsDBNull(decimales) AndAlso Val(decimales) <> 0
            End Using
        Finally
            ser.Cerrar(conexion)
        End Try
    End Function

#End Region

End Class
