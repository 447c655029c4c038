' Deletes a supplier purchase invoice and everything hanging off it inside one SQL transaction,
' then logs an audit movement and commits. Each statement runs on the same command, which carries
' the transaction, so any failure rolls the whole deletion back. Where child rows hold keys needed
' later (cheque debits, withholdings, cash outflows), the keys are read first, the rows deleted,
' and the dependent records removed afterwards. The linked payment order is then either kept and
' reopened or deleted, depending on its ESTADO, before the COMPRAS row itself is removed.
Imports System.Data
Imports System.Data.SqlClient
Imports BD.ABD
Imports SentAuditoria
Partial Public Class FacturaAPagarProveedores


    Public Function eliminar(ByVal cod_compra As Int64, ByVal codigo_sucursal As Int64, ByVal detpaganza As DataTable, ByVal codcomprobante As Int64, ByVal codproveedor As Int64, _
      ByVal modalidadpago As String, ByVal numerocompra As String, ByVal codmoneda As Int64, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal fechacompra As String, _
      ByVal fechaproceso As String, ByVal totalcompra As String, ByVal codusuario As Int64, ByVal codigo_empresa As Int64, ByVal nroOrden As Long) As Boolean


        cnn = New SqlClient.SqlConnection
        ' The working connection is the one returned by ser.Abrir; it has to be open here because
        ' BeginTransaction fails on a closed connection, and this sits outside the Try, so such
        ' failures are not handled by this method.
        cnn = ser.Abrir
        Dim cmd As SqlCommand = cnn.CreateCommand()

        Dim objetoTran As SqlTransaction
        objetoTran = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ComprobanteCompras")
        cmd.Connection = cnn
        cmd.Transaction = objetoTran
        Dim NCHEQUE, I As Int64
        Dim A(9999) As Int64
        NCHEQUE = 0
        Dim dt As New DataTable
        Dim DTRN As New DataTable

        Try
            ' FACTURAPAGAR rows are removed only when the caller passes at least one
            ' payment-detail row; with an empty detpaganza they are left in place.
            If detpaganza.Rows.Count > 0 Then
                sql = ""
                sql = "DELETE FROM FACTURAPAGAR WHERE CODCOMPRA = " & cod_compra & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End If

            sql = ""
            sql = "DELETE FROM MAGICIVA WHERE CODCOMPRA = " & cod_compra & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM COMPRASTIPOGASTO WHERE CODCOMPRA = " & cod_compra & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM COMPRASNOTACREDITO WHERE CODCOMPRA = " & cod_compra & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM COMPRASTARJETAS WHERE CODCOMPRA = " & cod_compra & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            ' The debit codes are collected before their COMPRASCHEQUESEMITIDOS rows are deleted,
            ' since after that deletion nothing links them to this purchase; NCHEQUE ends as the
            ' count of codes stored in A.
            sql = "SELECT CODDEBITO AS CODDEBITO FROM COMPRASCHEQUESEMITIDOS WHERE CODCOMPRA = " & cod_compra & ""
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                A(NCHEQUE) = dr.Item("CODDEBITO")
                NCHEQUE = NCHEQUE + 1
            End While
            ' The reader must be closed before the next ExecuteNonQuery on the same connection.
            dr.Close()

            sql = ""
            sql = "DELETE FROM COMPRASCHEQUESEMITIDOS WHERE CODCOMPRA = " & cod_compra & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            If NCHEQUE >= 1 Then

                For I = 0 To NCHEQUE - 1

                    sql = ""
                    ' For each debit, the amount paid by this purchase's payment order is
                    ' subtracted from the debit's amount. Example: debit 1000, order cheque 400
                    ' gives 600, so the debit becomes 600 and only the order link is removed. With
                    ' cheque 1000 the difference is 0, so both the link and the debit are deleted.
                    ' With no link row, ISNULL yields 0 and the debit keeps 1000. The order is
                    ' found through ORDENPAGO.CODCOMPRA, which is still set at this point.
                    sql = " DECLARE @DIFERENCIA NUMERIC(18,5) " & _
                    " IF ((SELECT IMPORTE FROM DEBITOS WHERE CODDEBITO = " & A(I) & ") - ISNULL((SELECT IMPORTE FROM ORDENPAGOCHEQUE WHERE CODDEBITO = " & A(I) & " AND NROORDEN = (SELECT NROORDEN FROM ORDENPAGO WHERE CODCOMPRA = " & cod_compra & ")),0)) > 0 " & _
                    " BEGIN " & _
                    " SET @DIFERENCIA = (SELECT IMPORTE FROM DEBITOS WHERE CODDEBITO = " & A(I) & ") - ISNULL((SELECT IMPORTE FROM ORDENPAGOCHEQUE WHERE CODDEBITO = " & A(I) & " AND NROORDEN = (SELECT NROORDEN FROM ORDENPAGO WHERE CODCOMPRA = " & cod_compra & ")),0) " & _
                    " UPDATE DEBITOS SET IMPORTE = @DIFERENCIA WHERE CODDEBITO = " & A(I) & " " & _
                    " DELETE FROM ORDENPAGOCHEQUE WHERE CODDEBITO =  " & A(I) & " AND NROORDEN = (SELECT NROORDEN FROM ORDENPAGO WHERE CODCOMPRA = " & cod_compra & ") " & _
                    " END " & _
                    " ELSE " & _
                    " BEGIN " & _
                    " DELETE FROM ORDENPAGOCHEQUE WHERE CODDEBITO =  " & A(I) & " AND NROORDEN = (SELECT NROORDEN FROM ORDENPAGO WHERE CODCOMPRA = " & cod_compra & ") " & _
                    " DELETE FROM DEBITOS WHERE CODDEBITO = " & A(I) & " " & _
                    " END "
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()


                Next

            End If

            DTRN.Rows.Clear()

            sql = ""
            ' Withholding codes are read before their COMPRASRETENCION rows go, so
            ' PAGORETENFACTURA and PAGORETENCION can be cleared later.
            sql = "SELECT CODRETEN FROM COMPRASRETENCION WHERE CODCOMPRA = " & cod_compra & " "
            cmd.CommandText = sql
            ' The adapter uses cmd, so the fill runs inside the same transaction.
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(DTRN)

            sql = ""
            sql = "DELETE FROM COMPRASRETENCION WHERE CODCOMPRA = " & cod_compra & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            ' Only non-null outflow codes are collected, so each later CAJAEGRESOS delete has a
            ' concrete key.
            sql = "SELECT CODEGRESO FROM COMPRASFORMAPAGO WHERE CODCOMPRA = " & cod_compra & " AND CODEGRESO IS NOT NULL "
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dt)

            sql = ""
            sql = "DELETE FROM COMPRASFORMAPAGO WHERE CODCOMPRA = " & cod_compra & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            For j = 0 To dt.Rows.Count - 1

                sql = ""
                sql = "DELETE FROM CAJAEGRESOS WHERE CODEGRESO = " & dt.Rows(j).Item("CODEGRESO") & " "
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

            Next

            For k = 0 To DTRN.Rows.Count - 1

                sql = ""
                ' Both deletes go in one batch, PAGORETENFACTURA first and then PAGORETENCION, for
                ' each withholding code.
                sql = "DELETE FROM PAGORETENFACTURA WHERE CODRETEN = " & DTRN.Rows(k).Item("CODRETEN") & " " & ControlChars.NewLine _
               & " DELETE FROM PAGORETENCION WHERE CODRETEN = " & DTRN.Rows(k).Item("CODRETEN") & " "
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            Next

            ' CODNROORDEN is taken from the order matching nroOrden and the company; it selects
            ' the order updated below and appears in the audit text.
            Dim CODNROORDEN As Int64 = sentFuncion.Maximo("NROORDEN", "ORDENPAGO WHERE NROORDEN = " & nroOrden & " AND CODEMPRESA = " & codigo_empresa & "")

            sql = ""
            ' With ESTADO 1 the order survives: its purchase link is cleared and totalcompra is
            ' added back to SALDO. Otherwise COMPRAS.NROORDEN is cleared before the ORDENPAGO row
            ' is deleted.
            If sentFuncion.Maximo("ESTADO", "ORDENPAGO WHERE NROORDEN = " & CODNROORDEN & " AND CODEMPRESA = " & codigo_empresa & " ") = 1 Then
                sql = "UPDATE ORDENPAGO SET CODCOMPRA = NULL, " & _
                                " SALDO = SALDO + @TOTALCOMPRA " & _
                                " WHERE NROORDEN = " & CODNROORDEN & " AND CODEMPRESA = " & codigo_empresa & " "
                cmd.Parameters.AddWithValue("@TOTALCOMPRA", totalcompra)
            Else
                sql = "UPDATE COMPRAS SET NROORDEN = NULL WHERE CODCOMPRA = " & cod_compra & " " & ControlChars.NewLine _
                    & "DELETE FROM ORDENPAGO WHERE NROORDEN = " & CODNROORDEN & " AND CODEMPRESA = " & codigo_empresa & " "

            End If
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            ' The parameter is cleared so later commands on this cmd do not carry @TOTALCOMPRA.
            cmd.Parameters.Clear()

            sql = ""
            sql = "UPDATE POLIZAS SET CODCOMPRA = NULL WHERE CODCOMPRA = " & cod_compra & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            ' COMPRAS is deleted last, after every child table and reference to it has been
            ' removed or nulled.
            sql = "DELETE FROM COMPRAS WHERE CODCOMPRA = " & cod_compra & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' The audit call receives cmd, whose Transaction is objetoTran, so statements it runs
            ' through that command commit or roll back with the deletion.
            auditoria.InsertarMovimiento("Factura a Pagar a Proveedores", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codigo_sucursal, codigo_empresa), sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codcomprobante, codigo_empresa) & " Proveedor= " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", codproveedor, codigo_empresa) & " Modalidad Pago = " & modalidadpago, numerocompra, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codmoneda, codigo_empresa), cotizacion1, cotizacion2, fechacompra, _
            fechaproceso, "Orden Pago Nro. " & CODNROORDEN, totalcompra, detpaganza.Rows.Count, 0, 0, 1, codusuario, codigo_empresa, cmd)

            objetoTran.Commit()

            Return True

        Catch ex As Exception
            ' The full exception text is shown to the user before the rollback is attempted.
            MsgBox(ex.ToString)
            Try
                objetoTran.Rollback("ComprobanteCompras")
            Catch objError As SqlException
                If (objetoTran.Connection IsNot Nothing) Then

                    Return False
                End If

            End Try
            Return False

        Finally
            ' The connection is closed on every path, including the successful return.
            cnn.Close()

        End Try
    End Function

End Class
