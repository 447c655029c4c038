Imports System.Data.SqlClient

''' <summary>
''' Writes the audit trail. Each method is handed the caller's command and writes its row on the
''' same connection and inside the same transaction, so the row stays or goes with the caller's
''' work. The caller's command text and parameters are left as they were.
''' </summary>
Public Class Auditoria

    ''' <summary>Records a movement (a document entered, changed or deleted) in AUDITORIAMOVIMIENTOS.</summary>
    Public Sub InsertarMovimiento(ByVal modulo As String, ByVal sucursal As String, ByVal comprobante As String, ByVal numero As String, ByVal moneda As String, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal fechaMovimiento As String, ByVal fechaProceso As String, ByVal observacion As String, ByVal importe As String, ByVal cantidadLineas As String, ByVal alta As Integer, ByVal modificacion As Integer, ByVal baja As Integer, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal cmd As SqlCommand)
        Dim sql As String = "INSERT INTO AUDITORIAMOVIMIENTOS (CODIGO, MODULO, SUCURSAL, COMPROBANTE, NUMERO, MONEDA, COTIZACION1, COTIZACION2, FECHAMOVIMIENTO, FECHAPROCESO, OBSERVACION, IMPORTE, CANTIDADLINEAS, ALTA, MODIFICACION, BAJA, CODUSUARIO, CODEMPRESA, FECGRA) " & _
            "SELECT ISNULL(MAX(CODIGO), 0) + 1, @MODULO, @SUCURSAL, @COMPROBANTE, @NUMERO, @MONEDA, @COTIZACION1, @COTIZACION2, @FECHAMOVIMIENTO, @FECHAPROCESO, @OBSERVACION, @IMPORTE, @CANTIDADLINEAS, @ALTA, @MODIFICACION, @BAJA, @CODUSUARIO, @CODEMPRESA, GETDATE() FROM AUDITORIAMOVIMIENTOS"
        Using comando As New SqlCommand(sql, cmd.Connection, cmd.Transaction)
            comando.Parameters.AddWithValue("@MODULO", Texto(modulo))
            comando.Parameters.AddWithValue("@SUCURSAL", Texto(sucursal))
            comando.Parameters.AddWithValue("@COMPROBANTE", Texto(comprobante))
            comando.Parameters.AddWithValue("@NUMERO", Texto(numero))
            comando.Parameters.AddWithValue("@MONEDA", Texto(moneda))
            comando.Parameters.AddWithValue("@COTIZACION1", Texto(cotizacion1))
            comando.Parameters.AddWithValue("@COTIZACION2", Texto(cotizacion2))
            comando.Parameters.AddWithValue("@FECHAMOVIMIENTO", Texto(fechaMovimiento))
            comando.Parameters.AddWithValue("@FECHAPROCESO", Texto(fechaProceso))
            comando.Parameters.AddWithValue("@OBSERVACION", Texto(observacion))
            comando.Parameters.AddWithValue("@IMPORTE", Texto(importe))
            comando.Parameters.AddWithValue("@CANTIDADLINEAS", Texto(cantidadLineas))
            comando.Parameters.AddWithValue("@ALTA", alta)
            comando.Parameters.AddWithValue("@MODIFICACION", modificacion)
            comando.Parameters.AddWithValue("@BAJA", baja)
            comando.Parameters.AddWithValue("@CODUSUARIO", codUsuario)
            comando.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
            comando.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Records a change to a code table (a row added, changed or deleted) in AUDITORIATABLAS.</summary>
    Public Sub InsertarTabla(ByVal tabla As String, ByVal codigo As String, ByVal descripcion As String, ByVal alta As Byte, ByVal modificacion As Byte, ByVal baja As Byte, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal cmd As SqlCommand)
        Dim sql As String = "INSERT INTO AUDITORIATABLAS (CODIGO, TABLA, CODIGOREGISTRO, DESCRIPCION, ALTA, MODIFICACION, BAJA, CODUSUARIO, CODEMPRESA, FECGRA) " & _
            "SELECT ISNULL(MAX(CODIGO), 0) + 1, @TABLA, @CODIGOREGISTRO, @DESCRIPCION, @ALTA, @MODIFICACION, @BAJA, @CODUSUARIO, @CODEMPRESA, GETDATE() FROM AUDITORIATABLAS"
        Using comando As New SqlCommand(sql, cmd.Connection, cmd.Transaction)
            comando.Parameters.AddWithValue("@TABLA", Texto(tabla))
            comando.Parameters.AddWithValue("@CODIGOREGISTRO", Texto(codigo))
            comando.Parameters.AddWithValue("@DESCRIPCION", Texto(descripcion))
            comando.Parameters.AddWithValue("@ALTA", alta)
            comando.Parameters.AddWithValue("@MODIFICACION", modificacion)
            comando.Parameters.AddWithValue("@BAJA", baja)
            comando.Parameters.AddWithValue("@CODUSUARIO", codUsuario)
            comando.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
            comando.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Function Texto(ByVal valor As String) As String
        Return If(valor, String.Empty)
    End Function

End Class
