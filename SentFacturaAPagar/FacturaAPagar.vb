' Records, edits and deletes supplier purchase invoices in SQL Server, keeping a COMPRAS header
' together with its FACTURAPAGAR installment schedule, its ORDENPAGO payment order and its
' MAGICIVA tax breakdown. insertar, Modificar and eliminar each take a connection from BD.ABD and
' open a named ReadCommitted transaction. They run every statement through one command bound to
' that transaction and write an audit movement. They then commit, or roll back and report failure
' with 0 or False, and close the connection in Finally. The read methods return DataSets or a live
' reader so callers can load a purchase back, and drfaccob aliases its installment columns cuota,
' importe and vencimiento, the same names the write methods read from detpaganza. Installment and
' IVA detail amounts arrive as dot-thousands, comma-decimal text and are rewritten with a dot
' decimal, while ValorSql turns the word NULL into a database null.
Imports System.Data.SqlClient
Imports System.String
Imports Funcion.Cadenas
Imports System.Globalization

''' <summary>
''' Connection, command, reader, adapter, DataSet and query text are fields that every method
''' reassigns, so one instance must not run two of its methods at the same time.
''' </summary>
Public Class FacturaAPagar
  ''' <summary>
  ''' Query text shared by all methods; InsertardetalleMIVA also writes it, which is why each step
  ''' assigns sql afresh before copying it into CommandText.
  ''' </summary>
  Dim sql As String
  Dim cmd As SqlCommand
  Dim dr As SqlDataReader
  Dim da As SqlDataAdapter

  ''' <summary>
  ''' Each public method replaces this with the connection returned by ser.Abrir; the write methods
  ''' close it in Finally, while drfaccob leaves it open for the reader it returns.
  ''' </summary>
  Dim cnn As SqlConnection
  Dim ser As New BD.ABD
  ''' <summary>
  ''' max and sentFuncion are separate Funcion.Funcion instances: max supplies the next purchase
  ''' code, and sentFuncion supplies the maxima and description lookups used for order numbers and
  ''' audit text.
  ''' </summary>
  Dim max As New Funcion.Funcion
  Dim sentFuncion As New Funcion.Funcion
  Dim sentFuncion2 As New Funcion.Cadenas
  ''' <summary>
  ''' Writes the audit movement at the end of insertar, Modificar and eliminar, and is handed the
  ''' transaction-bound command.
  ''' </summary>
  Dim auditoria As New SentAuditoria.Auditoria



  Dim codA As Long
  Dim costo_promedio As Decimal
  Dim ds As DataSet
  ''' <summary>
  ''' Each write method declares a local myTrans that hides this field, so the transaction committed
  ''' or rolled back there is always the local one.
  ''' </summary>
  Dim myTrans As SqlClient.SqlTransaction
  Dim formato As New CultureInfo("es-PY", True)
  Dim fecha, b As Date


  ''' <summary>
  ''' Creates a purchase and returns its new CODCOMPRA, or 0 when any step fails and the transaction
  ''' is rolled back. The steps run in this order: header row, installments when ModalidadPago is 1,
  ''' a new or relinked payment order, IVA detail rows, audit, commit. The header has to exist first
  ''' because every later row carries its CODCOMPRA. The codcompras argument's incoming value is
  ''' discarded because the code is recomputed here.
  ''' </summary>
  Public Function insertar(ByVal codcentrocosto As Long, ByVal codcompras As Long, ByVal codigo_moneda As Long, ByVal codigo_usuario As Long, ByVal codigo_empresa As Long, ByVal codigo_sucursal As Integer, ByVal codigo_proveedor As Long, ByVal codigo_comprobante As Integer, ByVal numero_compra As String, ByVal fecha_compra As Date, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal total_exenta As String, ByVal total_gravada As String, ByVal total_iva As String, ByVal total_compra As String, ByVal total_descuento As String, ByVal numresponsable As String, ByVal Estado As String, ByVal detpaganza As DataTable, ByVal tipoGasto As Long, ByVal ModalidadPago As String, ByVal detalle_tabla_iva As DataTable, ByVal DescripcionTipoGasto As String, ByVal debe As String, ByVal haber As String, ByVal ordenPago As String, ByVal NroTimbrado As String, ByVal numcaja As String, ByVal codtipoegreso As Long, ByVal codformcobro As String, ByVal IVA_COMPRAS As String, ByVal IRE_COMPRAS As String, ByVal IRP_RSP_COMPRAS As String, ByVal NOIMPUTA_COMPRAS As String) As Long
    cnn = New SqlConnection
    cnn = ser.Abrir()

    Dim cmd As SqlClient.SqlCommand
    cmd = cnn.CreateCommand
    Dim nroOrden As Long
    Dim myTrans As SqlClient.SqlTransaction

    Dim descripcion As String

    ' The next code comes from max.MaximoMas1 on COMPRAS.CODCOMPRA and is taken before the
    ' transaction begins; a result of 0 is forced to 1 just below, so the first purchase gets code
    ' 1.
    codcompras = max.MaximoMas1("CODCOMPRA", "COMPRAS", cnn)
    costo_promedio = 0

    If codcompras = 0 Then
      codcompras = 1
    End If

    ' A debit or credit account code of "0" is stored as NULL instead of 0: "0" becomes "NULL",
    ' which ValorSql sends as DBNull.Value, while a code such as "17" is sent unchanged.
    If debe = "0" Then
      debe = "NULL"
    End If

    If haber = "0" Then
      haber = "NULL"
    End If

    ' The transaction name is reused by every Rollback call below, and every later statement must
    ' carry this transaction, hence the two assignments that follow.
    myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ComprobanteCompras")

    cmd.Connection = cnn
    cmd.Transaction = myTrans

    Try

      'Insert Si pasa name si no va primary key
      sql = ""
      ' Codes and the date are concatenated into the text, while free text and amounts go through
      ' parameters. fecha_compra becomes text through VB's Date-to-String conversion in the
      ' current culture, so the server must be able to read that format. RES_CODEMPRESA repeats
      ' codigo_empresa, and the server stamps FECGRA with GETDATE().
      sql = "INSERT INTO COMPRAS(CODCOMPRA, CODMONEDA, CODUSUARIO, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, " & _
            "CODCOMPROBANTE, NUMCOMPRA, FECHACOMPRA, NUMRESPONSABLE, RES_CODEMPRESA, COTIZACION1, COTIZACION2, " & _
            "TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALCOMPRA,TOTALDESCUENTO, FECGRA, ESTADO, CODTIPOGASTODET, MODALIDADPAGO," & _
            "CODCENTRO, CODPLANCUENTADEBE, CODPLANCUENTAHABER, NROTIMBRADO,IMPUTAIVA," & vbTab & "IMPUTAIRE," & vbTab & "IMPUTAIRP_RSP," & vbTab & "NOIMPUTA) " & vbCrLf & _
            " VALUES (" & codcompras & ", " & codigo_moneda & ", " & codigo_usuario & ", " & _
            codigo_empresa & ", " & codigo_sucursal & ", " & codigo_proveedor & ", " & _
            codigo_comprobante & ", @NUMCOMPRA, '" & fecha_compra & "', @NUMRESPONSABLE, " & _
            codigo_empresa & ", @COTIZACION1, @COTIZACION2, " & _
            "@TOTALEXENTA, @TOTALGRAVADA, @TOTALIVA, " & _
            "@TOTALCOMPRA, @TOTALDESCUENTO, GETDATE(), @ESTADO, " & tipoGasto & ", " & _
            "@MODALIDADPAGO," & codcentrocosto & ", @DEBE, @HABER, @NROTIMBRADO , " & vbCrLf & _
  " @IMPUTAIVA, @IMPUTAIRE, @IMPUTAIRP_RSP, @NOIMPUTA) " & vbCrLf

      cmd.CommandText = sql
      ' If(x, "") sends an empty string instead of Nothing for the plain text columns; amounts,
      ' rates, accounts and flags go through ValorSql, so the word NULL becomes a database null.
      cmd.Parameters.AddWithValue("@NUMCOMPRA", If(numero_compra, ""))
      cmd.Parameters.AddWithValue("@NUMRESPONSABLE", If(numresponsable, ""))
      cmd.Parameters.AddWithValue("@COTIZACION1", ValorSql(cotizacion1))
      cmd.Parameters.AddWithValue("@COTIZACION2", ValorSql(cotizacion2))
      cmd.Parameters.AddWithValue("@TOTALEXENTA", ValorSql(total_exenta))
      cmd.Parameters.AddWithValue("@TOTALGRAVADA", ValorSql(total_gravada))
      cmd.Parameters.AddWithValue("@TOTALIVA", ValorSql(total_iva))
      cmd.Parameters.AddWithValue("@TOTALCOMPRA", ValorSql(total_compra))
      cmd.Parameters.AddWithValue("@TOTALDESCUENTO", ValorSql(total_descuento))
      cmd.Parameters.AddWithValue("@ESTADO", If(Estado, ""))
      cmd.Parameters.AddWithValue("@MODALIDADPAGO", ValorSql(ModalidadPago))
      cmd.Parameters.AddWithValue("@DEBE", ValorSql(debe))
      cmd.Parameters.AddWithValue("@HABER", ValorSql(haber))
      cmd.Parameters.AddWithValue("@NROTIMBRADO", If(NroTimbrado, ""))
      cmd.Parameters.AddWithValue("@IMPUTAIVA", ValorSql(IVA_COMPRAS))
      cmd.Parameters.AddWithValue("@IMPUTAIRE", ValorSql(IRE_COMPRAS))
      cmd.Parameters.AddWithValue("@IMPUTAIRP_RSP", ValorSql(IRP_RSP_COMPRAS))
      cmd.Parameters.AddWithValue("@NOIMPUTA", ValorSql(NOIMPUTA_COMPRAS))
      cmd.ExecuteNonQuery()
      ' The same command object is reused for the next statement; without Clear, these parameters
      ' would be sent again, and names such as @COTIZACION1 would be added a second time later.
      cmd.Parameters.Clear()

      ' ModalidadPago is a string compared with the number 1, so VB converts it: "1" matches,
      ' other numbers skip the schedule, and non-numeric text throws and ends in the rollback
      ' path.
      If ModalidadPago = 1 Then
        Dim M As Integer
        Dim Monto As String
        ' Each detpaganza row becomes one installment, and the table must have columns importe,
        ' cuota and vencimiento; with zero rows the purchase gets no schedule.
        For M = 0 To (detpaganza.Rows.Count - 1)

          ' importe uses dots for thousands and a comma for decimals, e.g. "1.250.000,50" ->
          ' "1250000,50" -> "1250000.50". The dots must be removed first, or the new decimal dot
          ' would be stripped as well.
          Monto = detpaganza.Rows(M).Item("importe")
          Monto = Monto.Replace(".", "")
          Monto = Monto.Replace(",", ".")

          sql = ""
          ' IMPORTECUOTA and SALDOCUOTA both take @MONTO, so a new installment starts with its
          ' balance equal to its amount; ComparaSaldo later sums SALDOCUOTA.
          sql = "INSERT INTO FACTURAPAGAR(CODCOMPRA, NUMEROCUOTA, CODUSUARIO, CODEMPRESA, " & _
                "FECHAVCTO, IMPORTECUOTA, SALDOCUOTA, FECGRA) " & _
                "VALUES (" & codcompras & ", @NUMEROCUOTA, " & codigo_usuario & ", " & _
                "" & codigo_empresa & ", @FECHAVCTO, " & _
                "@MONTO, @MONTO, " & "GETDATE())"

          cmd.CommandText = sql
          cmd.Parameters.AddWithValue("@NUMEROCUOTA", detpaganza.Rows(M).Item("cuota"))
          cmd.Parameters.AddWithValue("@FECHAVCTO", detpaganza.Rows(M).Item("vencimiento"))
          cmd.Parameters.AddWithValue("@MONTO", ValorSql(Monto))
          cmd.ExecuteNonQuery()
          cmd.Parameters.Clear()
        Next
      End If


      descripcion = DescripcionTipoGasto
      Dim estadoOrden As Long = 1
      ' The next order number is the company's highest NROORDEN plus one, read through the
      ' transaction-bound command; a maximum of 41 gives 42.
      sql = "SELECT MAX(NROORDEN) AS MAXORDEN FROM ORDENPAGO WHERE CODEMPRESA = " & codigo_empresa & ""
      cmd.CommandText = sql
      dr = cmd.ExecuteReader

      ' If reading or adding fails, as with a NULL maximum when the company has no orders yet, the
      ' exception is swallowed and nroOrden keeps 0. The Finally then turns 0 into 1 and closes
      ' the reader, which must be closed before the command runs again.
      Try
        dr.Read()
        nroOrden = dr.Item("MAXORDEN") + 1
      Catch ex As Exception

      Finally
        dr.Close()
        If nroOrden = 0 Then
          nroOrden = 1
        End If
      End Try

      sql = ""
      ' An empty ordenPago creates a fresh order for this purchase with estadoOrden 1 and IMPORTE
      ' equal to total_compra. Otherwise the existing order with that number is relinked to the
      ' new CODCOMPRA. A Nothing ordenPago throws on Trim and ends in the rollback path.
      If ordenPago.Trim = "" Then
        sql = "INSERT INTO ORDENPAGO (NROORDEN, CODMONEDA, CODPROVEEDOR, CODSUCURSAL, FECORDEN, " & _
            "CONCEPTO,  IMPORTE, CODUSUARIO, CODEMPRESA, FECGRA, COTIZACION1, COTIZACION2, ESTADO, CODCOMPRA) " & _
            " VALUES (" & nroOrden & ", " & codigo_moneda & ", " & codigo_proveedor & ", " & codigo_sucursal & ", " & _
            " '" & fecha_compra & "', @CONCEPTO, @IMPORTE, " & codigo_usuario & "," & codigo_empresa & ", " & _
            "getdate (), @COTIZACION1, @COTIZACION2, " & estadoOrden & ", " & codcompras & ")"
      Else
        sql = "UPDATE ORDENPAGO SET CODCOMPRA = " & codcompras & " WHERE NROORDEN = @NROORDEN AND CODEMPRESA = " & codigo_empresa & " "

      End If

      ' All five parameters are added whichever statement was chosen: the INSERT uses every one
      ' except @NROORDEN, and the UPDATE uses only @NROORDEN, so the rest travel with the command
      ' unused.
      cmd.CommandText = sql
      cmd.Parameters.AddWithValue("@CONCEPTO", If(descripcion, ""))
      cmd.Parameters.AddWithValue("@IMPORTE", ValorSql(total_compra))
      cmd.Parameters.AddWithValue("@COTIZACION1", ValorSql(cotizacion1))
      cmd.Parameters.AddWithValue("@COTIZACION2", ValorSql(cotizacion2))
      cmd.Parameters.AddWithValue("@NROORDEN", ValorSql(ordenPago.Trim()))
      cmd.ExecuteNonQuery()
      cmd.Parameters.Clear()

      '''''''''''recorrido para el llenado de la tabla magiciva en la insercion'''''''''

      Dim bandera As Boolean
      ' IVA detail rows are written with the same transaction-bound command, and codcompras is
      ' passed as the third optional code, so the rows link through MAGICIVA.codcompra. A False
      ' result rolls back everything written so far and returns 0.
      bandera = InsertardetalleMIVA(detalle_tabla_iva, myTrans, cnn, cmd, "", "", codcompras)

      If bandera = True Then
        ' The audit text joins the descriptions of branch, voucher type, supplier and currency
        ' with the modality, order number, total and installment count. The three numeric flags
        ' differ by operation: 1,0,0 here, 0,1,0 in Modificar and 0,0,1 in eliminar.
        auditoria.InsertarMovimiento("Factura a Pagar a Proveedores", _
        sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codigo_sucursal, codigo_empresa), _
        sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", _
                                        codigo_comprobante, codigo_empresa) & " Proveedor= " & _
                                        sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", codigo_proveedor, codigo_empresa) & _
                                        " Modalidad Pago = " & ModalidadPago, numero_compra, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codigo_moneda, codigo_empresa), _
                                        cotizacion1, cotizacion2, fecha_compra, fecha_compra, "Orden Pago Nro. " & nroOrden, total_compra, detpaganza.Rows.Count, _
                                        1, 0, 0, codigo_usuario, codigo_empresa, cmd)
        ' Commit comes only after the audit call, so an exception from the audit lands in the
        ' Catch and undoes the purchase as well.
        myTrans.Commit()
      Else
        myTrans.Rollback("ComprobanteCompras")
        Return 0
      End If

      insertar = codcompras
    Catch ex As Exception
      Try
        myTrans.Rollback("ComprobanteCompras")
      Catch ex2 As SqlClient.SqlException
        If myTrans.Connection IsNot Nothing Then
          insertar = 0
          Exit Function
        End If
      End Try
      insertar = 0
    Finally
      cnn.Close()
    End Try
  End Function


  ''' <summary>
  ''' Deletes a purchase and its dependent rows in one transaction, returning True on commit and
  ''' False after a rollback. Besides the purchase code and company, the arguments only feed the
  ''' audit text, except detpaganza, whose row count both decides whether installments are deleted
  ''' and is logged.
  ''' </summary>
  Public Function eliminar(ByVal cod_compra As Long, ByVal codigo_sucursal As Long, ByVal detpaganza As DataTable, ByVal codcomprobante As Long, _
                           ByVal codproveedor As Long, ByVal modalidadpago As String, ByVal numerocompra As String, ByVal codmoneda As Long, ByVal cotizacion1 As String, _
                           ByVal cotizacion2 As String, ByVal fechacompra As String, ByVal fechaproceso As String, ByVal totalcompra As String, ByVal codusuario As Long, ByVal codigo_empresa As Long) As Boolean

    cnn = New SqlConnection
    cnn = ser.Abrir
    Dim cmd As SqlClient.SqlCommand
    cmd = cnn.CreateCommand
    Dim myTrans As SqlClient.SqlTransaction

    ' Uses the same transaction name as insertar and Modificar, and the rollback in the Catch
    ' refers to it.
    myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ComprobanteCompras")
    Dim NroOrden As Long
    cmd.Connection = cnn
    cmd.Transaction = myTrans

    Try

      ' Installments are deleted only when the caller's detpaganza has rows; with an empty table,
      ' this step leaves the purchase's FACTURAPAGAR rows untouched.
      If detpaganza.Rows.Count > 0 Then
        sql = ""
        sql = "DELETE FROM FACTURAPAGAR WHERE CODCOMPRA = " & cod_compra & ""
        cmd.CommandText = sql
        cmd.ExecuteNonQuery()
      End If

      ' The order number is read before the ORDENPAGO row is deleted or unlinked, so the audit
      ' text can still name it.
      NroOrden = sentFuncion.Maximo("NROORDEN", "ORDENPAGO WHERE CODCOMPRA = " & cod_compra & " AND CODEMPRESA = " & codigo_empresa & "")

      sql = ""
      ' When the highest ESTADO among this purchase's orders equals 1, the orders are kept and
      ' only unlinked by setting CODCOMPRA to NULL; any other value deletes them.
      If sentFuncion.Maximo("ESTADO", "ORDENPAGO WHERE CODCOMPRA = " & cod_compra & " ") = 1 Then
        sql = "UPDATE ORDENPAGO SET CODCOMPRA = NULL WHERE CODCOMPRA = " & cod_compra & " "
      Else
        sql = "DELETE FROM ORDENPAGO WHERE CODCOMPRA = " & cod_compra & ""
      End If

      cmd.CommandText = sql
      cmd.ExecuteNonQuery()


      '''''''''''''ELIMINACION DE DATOS DEL DETALLE DE MAGICIVA''''''''''''''''''
      sql = ""
      ' Dependent rows in FACTURAPAGAR, ORDENPAGO and MAGICIVA are removed or unlinked before the
      ' COMPRAS row, so no remaining row refers to the deleted CODCOMPRA.
      sql = "DELETE FROM MAGICIVA WHERE CODCOMPRA = " & cod_compra & ""

      cmd.CommandText = sql
      cmd.ExecuteNonQuery()

      sql = ""
      sql = "DELETE FROM COMPRAS WHERE CODCOMPRA = " & cod_compra & ""
      cmd.CommandText = sql
      cmd.ExecuteNonQuery()


      auditoria.InsertarMovimiento("Factura a Pagar a Proveedores", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", _
                                   codigo_sucursal, codigo_empresa), sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", _
                                    "CODCOMPROBANTE", codcomprobante, codigo_empresa) & " Proveedor= " & _
                                   sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", _
                                    codproveedor, codigo_empresa) & " Modalidad Pago = " & modalidadpago, _
                                      numerocompra, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codmoneda, _
                                      codigo_empresa), cotizacion1, cotizacion2, fechacompra, fechacompra, "Orden Pago Nro. " & _
                                      NroOrden, totalcompra, detpaganza.Rows.Count, 0, 0, 1, codusuario, codigo_empresa, cmd)

      ' As in insertar, commit follows the audit call, so an audit failure also rolls back the
      ' deletions.
      myTrans.Commit()
      eliminar = True
    Catch ex As Exception

      Try
        myTrans.Rollback("ComprobanteCompras")
      Catch ex2 As SqlClient.SqlException
        If myTrans.Connection IsNot Nothing Then
          eliminar = False
          Exit Function
        End If
      End Try

      eliminar = False

    Finally
      cnn.Close()

    End Try

  End Function

  ''' <summary>
  ''' Rewrites an existing purchase in one transaction, returning True on commit or False after a
  ''' rollback, and shows any error text in a message box. The header and its linked payment orders
  ''' are updated in place, while installments and IVA detail are deleted and reinserted from
  ''' detpaganza and detalle_tabla_iva.
  ''' </summary>
  Public Function Modificar(ByVal codcentrocosto As Long, ByVal cod_compra As Long, ByVal codigo_moneda As Long, ByVal codigo_usuario As Long, ByVal codigo_empresa As Long, ByVal codigo_sucursal As Integer, ByVal codigo_proveedor As Long, ByVal codigo_comprobante As Integer, ByVal numero_compra As String, ByVal fecha_compra As Date, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal total_exenta As String, ByVal total_gravada As String, ByVal total_iva As String, ByVal total_compra As String, ByVal total_descuento As String, ByVal numresponsable As String, ByVal detpaganza As DataTable, ByVal TipoGasto As Long, ByVal ModalidadPago As String, ByVal detalle_tabla_iva As DataTable, ByVal DescripcionTipoGasto As String, ByVal debe As String, ByVal haber As String) As Boolean

    cnn = New SqlConnection
    cnn = ser.Abrir
    Dim cmd As SqlClient.SqlCommand
    cmd = cnn.CreateCommand
    Dim myTrans As SqlClient.SqlTransaction
    ' Same rule as insertar: an account code of "0" is stored as NULL.
    If debe = "0" Then
      debe = "NULL"
    End If

    If haber = "0" Then
      haber = "NULL"
    End If

    myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ComprobanteCompras")
    cmd.Connection = cnn
    cmd.Transaction = myTrans
    Dim NroOrden As Long
    ' NroOrden is taken before the Try block and is used only in the audit text.
    NroOrden = sentFuncion.Maximo("NROORDEN", "ORDENPAGO WHERE CODCOMPRA = " & cod_compra & " AND CODEMPRESA = " & codigo_empresa & "")
    Try
      'Update de tabla cabecera
      sql = ""
      ' The SET list leaves CODEMPRESA, ESTADO, NUMRESPONSABLE, NROTIMBRADO and the IMPUTA columns
      ' as they were, and the date is again embedded as culture-formatted text.
      sql = "UPDATE COMPRAS SET CODMONEDA = " & codigo_moneda & ", CODUSUARIO = " & codigo_usuario & ", " & _
            "CODSUCURSAL = " & codigo_sucursal & ", CODPROVEEDOR = " & codigo_proveedor & ", " & _
            "CODCOMPROBANTE = " & codigo_comprobante & ", NUMCOMPRA = @NUMCOMPRA, " & _
            "FECHACOMPRA = '" & fecha_compra & "', COTIZACION1 = @COTIZACION1, COTIZACION2 = @COTIZACION2, " & _
            "TOTALEXENTA = @TOTALEXENTA, TOTALGRAVADA = @TOTALGRAVADA, " & _
            "TOTALIVA = @TOTALIVA, TOTALCOMPRA = @TOTALCOMPRA, " & _
            " MODALIDADPAGO = @MODALIDADPAGO, TOTALDESCUENTO = @TOTALDESCUENTO, " & _
            "CODCENTRO = " & codcentrocosto & ", " & _
            "FECGRA = GETDATE(), CODTIPOGASTODET = " & TipoGasto & ", CODPLANCUENTADEBE = @DEBE, CODPLANCUENTAHABER = @HABER WHERE CODCOMPRA = " & cod_compra & ""

      cmd.CommandText = sql
      cmd.Parameters.AddWithValue("@NUMCOMPRA", If(numero_compra, ""))
      cmd.Parameters.AddWithValue("@COTIZACION1", ValorSql(cotizacion1))
      cmd.Parameters.AddWithValue("@COTIZACION2", ValorSql(cotizacion2))
      cmd.Parameters.AddWithValue("@TOTALEXENTA", ValorSql(total_exenta))
      cmd.Parameters.AddWithValue("@TOTALGRAVADA", ValorSql(total_gravada))
      cmd.Parameters.AddWithValue("@TOTALIVA", ValorSql(total_iva))
      cmd.Parameters.AddWithValue("@TOTALCOMPRA", ValorSql(total_compra))
      cmd.Parameters.AddWithValue("@MODALIDADPAGO", ValorSql(ModalidadPago))
      cmd.Parameters.AddWithValue("@TOTALDESCUENTO", ValorSql(total_descuento))
      cmd.Parameters.AddWithValue("@DEBE", ValorSql(debe))
      cmd.Parameters.AddWithValue("@HABER", ValorSql(haber))
      cmd.ExecuteNonQuery()
      cmd.Parameters.Clear()

      '******** Actualizar Datos de la ordende pago ***************

      sql = ""
      ' Every ORDENPAGO row linked to this CODCOMPRA is updated to mirror the header: branch,
      ' supplier, date, currency and rates, IMPORTE equal to total_compra, and the gasto
      ' description as concept.
      sql = "UPDATE ORDENPAGO SET CODSUCURSAL = " & codigo_sucursal & ", CODPROVEEDOR = " & codigo_proveedor & ", " & _
             " FECORDEN = '" & fecha_compra & "', CODMONEDA = " & codigo_moneda & ", COTIZACION1 = @COTIZACION1, COTIZACION2 = @COTIZACION2, " & _
             " IMPORTE = @IMPORTE, FECGRA = GETDATE(), Concepto = @CONCEPTO WHERE CODCOMPRA = " & cod_compra & ""
      cmd.CommandText = sql
      cmd.Parameters.AddWithValue("@COTIZACION1", ValorSql(cotizacion1))
      cmd.Parameters.AddWithValue("@COTIZACION2", ValorSql(cotizacion2))
      cmd.Parameters.AddWithValue("@IMPORTE", ValorSql(total_compra))
      cmd.Parameters.AddWithValue("@CONCEPTO", If(DescripcionTipoGasto, ""))
      cmd.ExecuteNonQuery()
      cmd.Parameters.Clear()

      sql = ""
      ' The whole schedule is deleted unconditionally and rebuilt only when ModalidadPago is 1, so
      ' any other modality leaves the purchase with no installments. Rebuilt installments restart
      ' with SALDOCUOTA equal to their amount.
      sql = "DELETE FROM FACTURAPAGAR WHERE CODCOMPRA = " & cod_compra & ""
      cmd.CommandText = sql
      cmd.ExecuteNonQuery()

      If ModalidadPago = 1 Then
        Dim M As Integer
        Dim Monto As String
        For M = 0 To (detpaganza.Rows.Count - 1)
          Monto = detpaganza.Rows(M).Item("importe")
          Monto = Monto.Replace(".", "")
          Monto = Monto.Replace(",", ".")
          sql = ""
          sql = "INSERT INTO FACTURAPAGAR(CODCOMPRA, NUMEROCUOTA, CODUSUARIO, CODEMPRESA, " & _
                "FECHAVCTO, IMPORTECUOTA, SALDOCUOTA, FECGRA) " & _
                "VALUES (" & cod_compra & ", @NUMEROCUOTA, " & codigo_usuario & ", " & _
                "" & codigo_empresa & ", @FECHAVCTO, " & _
                "@MONTO, @MONTO, " & "GETDATE())"

          cmd.CommandText = sql
          cmd.Parameters.AddWithValue("@NUMEROCUOTA", detpaganza.Rows(M).Item("cuota"))
          cmd.Parameters.AddWithValue("@FECHAVCTO", detpaganza.Rows(M).Item("vencimiento"))
          cmd.Parameters.AddWithValue("@MONTO", ValorSql(Monto))
          cmd.ExecuteNonQuery()
          cmd.Parameters.Clear()
        Next
      End If

      sql = ""
      '''''''''''''ELIMINACION DE DATOS DEL DETALLE DE MAGICIVA i.v.a. percibido''''''''''''''''''
      sql = "DELETE FROM MAGICIVA WHERE CODCOMPRA = " & cod_compra & ""
      ' The old IVA detail is deleted before InsertardetalleMIVA writes the new table, so the
      ' stored rows end up matching detalle_tabla_iva.
      cmd.CommandText = sql
      cmd.ExecuteNonQuery()

      Dim bandera As Boolean
      ' A False result rolls back the header, order and schedule changes together, and the method
      ' returns False.
      bandera = InsertardetalleMIVA(detalle_tabla_iva, myTrans, cnn, cmd, "", "", cod_compra)

      If bandera = True Then
        auditoria.InsertarMovimiento("Factura a Pagar a Proveedores", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", _
                                       codigo_sucursal, codigo_empresa), sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", _
                                        "CODCOMPROBANTE", codigo_comprobante, codigo_empresa) & " Proveedor= " & _
                                       sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", _
                                        codigo_proveedor, codigo_empresa) & " Modalidad Pago = " & ModalidadPago, _
                                          numero_compra, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codigo_moneda, _
                                          codigo_empresa), cotizacion1, cotizacion2, fecha_compra, fecha_compra, "Orden Pago Nro. " & NroOrden, total_compra, detpaganza.Rows.Count, _
                                           0, 1, 0, codigo_usuario, codigo_empresa, cmd)
        myTrans.Commit()
      Else
        myTrans.Rollback("ComprobanteCompras")
        Return False
      End If

      Modificar = True
    Catch ex As Exception
      ' The modal message box appears before the rollback, so the transaction stays open until the
      ' user dismisses it.
      MsgBox(ex.Message)
      Try
        myTrans.Rollback("ComprobanteCompras")
      Catch ex2 As SqlClient.SqlException
        If myTrans.Connection IsNot Nothing Then
          Modificar = False
          Exit Function
        End If
      End Try

      Modificar = False

    Finally
      cnn.Close()

    End Try

  End Function
  'tambien para modificar
  Public Function DsRecorrerCodigo(ByVal codigo_empresa As Long) As DataSet

    ' Returns one table holding the CODCOMPRA of each company purchase whose ESTADO is 5. The
    ' connection is closed right after Fill, since the DataSet does not need it afterwards.
    ' Nothing here catches a failing Fill.
    cnn = New SqlConnection
    cnn = ser.Abrir
    da = New SqlDataAdapter

    sql = ""
    sql = "select codcompra from compras where codempresa = " & codigo_empresa & " and estado = 5"
    da = New SqlDataAdapter(sql, cnn)
    ds = New DataSet
    da.Fill(ds)
    cnn.Close()

    Return ds

  End Function

  ''' <summary>
  ''' Loads one purchase by code and company as a single-row table of display fields: dates as
  ''' dd/mm/yyyy (style 103), supplier name as APELLIDO, NOMBRE, and codes and descriptions for the
  ''' cost centre, expense type, payment order and both accounts.
  ''' </summary>
  Public Function DsRecorrerDescripcion(ByVal codigo_de_busqueda As Long, ByVal codigo_empresa As Long) As DataSet
    cnn = New SqlConnection
    cnn = ser.Abrir
    da = New SqlDataAdapter
    Try

      sql = ""
      ' Supplier, currency, branch, voucher type and responsable are joined in the WHERE clause,
      ' so a purchase missing any of those matches returns no row, while the subquery lookups fall
      ' back to 0 or an empty string through ISNULL. A scalar subquery that finds more than one
      ' row, such as two orders linked to one purchase, makes the whole query fail, and the Catch
      ' shows the error.
      sql = "SELECT C.CODCOMPRA, C.CODPROVEEDOR, C.CODMONEDA, C.CODCOMPROBANTE, C.CODSUCURSAL, " & _
      "CONVERT(VARCHAR(10), C.FECHACOMPRA,103) AS FECHACOMPRA, C.TOTALEXENTA, " & _
            "C.TOTALGRAVADA, C.TOTALIVA, C.TOTALDESCUENTO, C.TOTALCOMPRA, C.COTIZACION1, C.COTIZACION2, " & _
              "C.NUMCOMPRA,ISNULL(C.CODCENTRO,0) AS CODCENTRO, " & _
            "ISNULL((SELECT  RTRIM(CC.NUMCENTRO) AS NUMCENTRO FROM CENTROCOSTO CC WHERE CC.CODCENTRO=C.CODCENTRO AND CC.CODEMPRESA= " & codigo_empresa & "),'') AS NUMCENTRO," & _
              "ISNULL((SELECT RTRIM(CC.DESCENTRO) AS DESCENTRO FROM CENTROCOSTO CC WHERE CC.CODCENTRO=C.CODCENTRO AND CC.CODEMPRESA= " & codigo_empresa & "), '') AS DESCENTRO, " & _
            "CONVERT(VARCHAR(10),C.FECGRA,103) AS FECGRA, ISNULL(C.ESTADO,0) AS ESTADO, RTRIM(R.NUMRESPONSABLE) AS NUMRESPONSABLE, " & _
            "RTRIM(R.DESRESPONSABLE) AS DESRESPONSABLE, ISNULL(C.CODTIPOGASTODET,0) AS CODTIPOGASTODET, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, " & _
            "(RTRIM(P.APELLIDO)+', ' + RTRIM(P.NOMBRE)) AS NOMBREPROVEEDOR, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
            "RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, ISNULL(RTRIM(CAST((SELECT RTRIM(TG.NUMTIPOGASTODET) AS NUMTIPOGASTODET FROM TIPOGASTODET TG WHERE C.CODTIPOGASTODET = TG.CODTIPOGASTODET AND TG.CODEMPRESA = " & codigo_empresa & ") AS VARCHAR(40))),'') AS NUMTIPOGASTODET,  " & _
            "ISNULL(RTRIM(CAST((SELECT RTRIM(TG.DESTIPOGASTODET) AS DESTIPOGASTODET FROM TIPOGASTODET TG WHERE C.CODTIPOGASTODET = TG.CODTIPOGASTODET AND TG.CODEMPRESA = " & codigo_empresa & ") AS VARCHAR(40))),'') AS DESTIPOGASTODET, " & _
            "ISNULL(RTRIM(CAST((SELECT RTRIM(OP.NROORDEN) AS NUMEROORDEN FROM ORDENPAGO OP WHERE C.CODCOMPRA = OP.CODCOMPRA AND OP.CODEMPRESA = " & codigo_empresa & ") AS VARCHAR(40))),'') AS NUMORDENPAGO, " & _
            "ISNULL((SELECT OP.IMPORTE FROM ORDENPAGO OP WHERE C.CODCOMPRA = OP.CODCOMPRA AND OP.CODEMPRESA = " & codigo_empresa & "),0) AS IMPORTEORDENPAGO, " & _
            "RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, ISNULL(C.MODALIDADPAGO,0) AS MODALIDADPAGO, " & _
            " RTRIM(TC.DESCOMPROBANTE)AS DESCOMPROBANTE, ISNULL(C.NROTIMBRADO,0) AS NROTIMBRADO, ISNULL((SELECT PL.CODPLANCUENTA FROM PLANCUENTAS PL WHERE PL.CODPLANCUENTA = C.CODPLANCUENTADEBE), 0) AS CODDEBE, " & _
            "ISNULL((SELECT RTRIM(PL.NUMPLANCUENTA) FROM PLANCUENTAS PL WHERE PL.CODPLANCUENTA = C.CODPLANCUENTADEBE), '') AS NUMDEBE, ISNULL((SELECT RTRIM(PL.DESPLANCUENTA) FROM PLANCUENTAS PL WHERE PL.CODPLANCUENTA = " & _
            "C.CODPLANCUENTADEBE), '') AS DESDEBE, ISNULL((SELECT PL.CODPLANCUENTA FROM PLANCUENTAS PL WHERE PL.CODPLANCUENTA = C.CODPLANCUENTAHABER), 0) AS CODHABER, ISNULL((SELECT RTRIM(PL.NUMPLANCUENTA) FROM PLANCUENTAS PL WHERE PL.CODPLANCUENTA = C.CODPLANCUENTAHABER), '') AS NUMHABER, " & _
            "ISNULL((SELECT RTRIM(PL.DESPLANCUENTA) FROM PLANCUENTAS PL WHERE PL.CODPLANCUENTA = C.CODPLANCUENTAHABER), '') AS DESHABER " & _
            "FROM COMPRAS C, PROVEEDOR P, MONEDA M, SUCURSAL S, " & _
            "TIPOCOMPROBANTE TC, RESPONSABLE R/*, CAJAEGRESOS CE */ WHERE C.CODCOMPRA = " & codigo_de_busqueda & " AND C.CODEMPRESA = " & codigo_empresa & " AND C.CODPROVEEDOR = P.CODPROVEEDOR " & _
            "/*AND CE.*/AND C.CODMONEDA = M.CODMONEDA AND " & _
            "C.CODCOMPROBANTE = TC.CODCOMPROBANTE AND C.NUMRESPONSABLE = R.NUMRESPONSABLE AND C.RES_CODEMPRESA = R.CODEMPRESA AND " & _
            "/*CE.CODCOMPRA = C.CODCOMPRA */C.CODSUCURSAL = S.CODSUCURSAL"

      ' ds is replaced before Fill, so on failure the method returns a new empty DataSet rather
      ' than data from an earlier call.
      da = New SqlDataAdapter(sql, cnn)
      ds = New DataSet
      da.Fill(ds)


    Catch ex As Exception
      MsgBox(ex.ToString)
    Finally
      cnn.Close()
    End Try
    Return ds

  End Function

  ''' <summary>
  ''' Returns an open reader over the purchase's installments, with columns aliased cuota, importe
  ''' and vencimiento (dd/mm/yyyy). The connection stays open while the reader is in use, so the
  ''' caller owns the reader and has to close it.
  ''' </summary>
  Public Function drfaccob(ByVal codigo_compra As Long) As SqlClient.SqlDataReader
    ser = New BD.ABD
    cnn = ser.Abrir

    sql = ""
    sql = "select f.codcompra, f.numerocuota as cuota, f.importecuota as importe, CONVERT(VARCHAR(10), f.fechavcto,103) as vencimiento from facturapagar f where f.codcompra = " & codigo_compra & " "

    Try

      cmd = New SqlCommand(sql, cnn)
      dr = cmd.ExecuteReader
      Return dr
    Finally

    End Try
  End Function

  ''' <summary>
  ''' Sums SALDOCUOTA for the purchase and returns True only when the sum equals factotal exactly;
  ''' ISNULL makes the sum 0 when there are no installments. For example, balances 100000 and 50000
  ''' against factotal 150000 return True, while against 150000.5 they return False.
  ''' </summary>
  Public Function ComparaSaldo(ByVal CodCompra As Long, ByVal factotal As Decimal, ByVal codempresa As Long) As Boolean
    ser = New BD.ABD
    cnn = ser.Abrir

    sql = ""
    sql = "SELECT ISNULL(SUM(SALDOCUOTA), 0) AS SALDO FROM FACTURAPAGAR WHERE CODEMPRESA = " & codempresa & " AND CODCOMPRA = " & CodCompra & ""
    Dim saldo As Decimal
    Try

      cmd = New SqlCommand(sql, cnn)
      dr = cmd.ExecuteReader
      ' An aggregate without GROUP BY yields exactly one row, so the loop returns on its first
      ' pass; any error is shown in a message box and reported as False.
      While dr.Read
        saldo = dr.Item("SALDO")
        If saldo = factotal Then
          Return True
        Else
          Return False
        End If
      End While
      Return True
    Catch ex As Exception
      MsgBox(ex.ToString)
      Return False
    Finally
      dr.Close()
      cnn.Close()
    End Try
  End Function

  ''' <summary>
  ''' Reads DECIMALES of the company's currency with PRIORIDAD = 1 and returns False when it is 0,
  ''' True for any other value. When no such currency exists, reading the item throws, the message
  ''' box shows the error and the function ends with the Boolean default False.
  ''' </summary>
  Public Function DecimalPredeterminada(ByVal Codigo_Empresa As Long) As Boolean
    ser = New BD.ABD
    cnn = ser.Abrir

    sql = ""
    sql = "SELECT DECIMALES AS DECIMALES FROM MONEDA WHERE PRIORIDAD = 1 AND CODEMPRESA = " & Codigo_Empresa & ""

    Try

      cmd = New SqlCommand(sql, cnn)
      dr = cmd.ExecuteReader
      dr.Read()
      If dr.Item("DECIMALES") = 0 Then
        Return False
      Else
        Return True
      End If

    Catch ex As Exception
      MsgBox(ex.ToString)
    Finally
      dr.Close()
      cnn.Close()
    End Try
  End Function

  ''' <summary>
  ''' Inserts one MAGICIVA row per detail row through the caller's command, which already carries
  ''' the transaction. The optional code that is not empty picks the link column; if several are
  ''' set, the later check wins, and if none is, the command has no text and the insert fails. The
  ''' result is False after showing the error, True otherwise, including for an empty table.
  ''' </summary>
  Private Function InsertardetalleMIVA(ByVal detalleMIVA As DataTable, ByVal myTrans As SqlClient.SqlTransaction, ByVal cnn As SqlConnection, _
  ByVal cmd As SqlClient.SqlCommand, Optional ByVal Codigo_ConCompras As String = "", Optional ByVal Codigo_ConVentas As String = "", Optional ByVal Codigo_Compras As String = "") As Boolean
    Try
      Dim Monto, Impuesto As String
      Dim canti As Integer
      For canti = 0 To (detalleMIVA.Rows.Count - 1)

        ' Importe and Impuesto get the same dot-thousands, comma-decimal rewrite as installments,
        ' e.g. "10.000,50" becomes "10000.50".
        Monto = detalleMIVA.Rows(canti).Item("Importe")
        Monto = Monto.Replace(".", "")
        Monto = Monto.Replace(",", ".")

        Impuesto = detalleMIVA.Rows(canti).Item("Impuesto")
        Impuesto = Impuesto.Replace(".", "")
        Impuesto = Impuesto.Replace(",", ".")

        sql = ""

        Dim codigoRelacion As String = ""
        If Codigo_ConCompras <> "" Then
          sql = "INSERT INTO MAGICIVA (codiva, importe, impuesto, codconcompra) VALUES ( " & _
          " @CODIVA, " & _
          "@IMPORTE, @IMPUESTO, @CODIGO)"
          codigoRelacion = Codigo_ConCompras
        End If
        If Codigo_ConVentas <> "" Then
          sql = "INSERT INTO MAGICIVA ( codiva, importe, impuesto, codconventas) VALUES ( " & _
          " @CODIVA, " & _
          "@IMPORTE, @IMPUESTO, @CODIGO)"
          codigoRelacion = Codigo_ConVentas
        End If
        If Codigo_Compras <> "" Then
          sql = "INSERT INTO MAGICIVA ( codiva, importe, impuesto, codcompra) VALUES ( " & _
          " @CODIVA, " & _
          "@IMPORTE, @IMPUESTO, @CODIGO)"
          codigoRelacion = Codigo_Compras
        End If
        cmd.CommandText = sql
        ' The Codigo column of each detail row supplies codiva, and the chosen relation code is
        ' sent through ValorSql like the amounts.
        cmd.Parameters.AddWithValue("@CODIVA", detalleMIVA.Rows(canti).Item("Codigo"))
        cmd.Parameters.AddWithValue("@IMPORTE", ValorSql(Monto))
        cmd.Parameters.AddWithValue("@IMPUESTO", ValorSql(Impuesto))
        cmd.Parameters.AddWithValue("@CODIGO", ValorSql(codigoRelacion))
        ' Rows inserted before a failing one remain in the transaction; the caller rolls them back
        ' when it sees False.
        cmd.ExecuteNonQuery()
        cmd.Parameters.Clear()
      Next

    Catch ex As Exception
      MsgBox(ex.Message)
      Return False
    Finally

    End Try
    Return True
  End Function

  ''' <summary>
  ''' Maps Nothing or the word NULL, in any case and with surrounding spaces ignored, to
  ''' DBNull.Value, and returns every other string unchanged for the server to convert; e.g. " null
  ''' " -&gt; DBNull, "1500.25" -&gt; "1500.25".
  ''' </summary>
  Private Function ValorSql(ByVal valor As String) As Object
    If valor Is Nothing OrElse valor.Trim().ToUpperInvariant() = "NULL" Then
      Return DBNull.Value
    End If
    Return valor
  End Function

  ''' <summary>
  ''' Loads IVA detail rows with their IVA rate data and the code, number, description and
  ''' sub-account of both the debit and credit accounts. The query is chosen by whichever optional
  ''' code is not empty, with the later check winning; the Codigo_Compras variant also returns
  ''' MagicIVA.codcompra.
  ''' </summary>
  Public Function DsRecorrerDescripcionMIVA(Optional ByVal Codigo_ConCompras As String = "", Optional ByVal Codigo_ConVentas As String = "", Optional ByVal Codigo_Compras As String = "") As DataSet

    cnn = New SqlConnection
    cnn = ser.Abrir
    da = New SqlDataAdapter

    sql = ""
    If Codigo_ConCompras <> "" Then
      sql = " SELECT MagicIVA.codmagiciva, MagicIVA.codiva, RTRIM(IVA.NUMIVA) AS NUMIVA, RTRIM(IVA.DESIVA) AS DESIVA, IVA.PORCENTAJEIVA, IVA.COHEFICIENTE, " & _
            "IVA.CUENTADEBE, " & _
            " (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS CODPLANCUENTAD, " & _
            " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS NUMPLANCUENTAD, " & _
            " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESPLANCUENTAD, " & _
            " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS SUBCUENTAD, " & _
            " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESSUBCUENTAD, " & _
            " IVA.CUENTAHABER, " & _
            " (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS CODPLANCUENTAH, " & _
            " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS NUMPLANCUENTAH, " & _
            " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESPLANCUENTAH, " & _
            " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS SUBCUENTAH, " & _
            " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESSUBCUENTAH, " & _
            " MagicIVA.importe, " & _
            " MagicIVA.codconcompra, MagicIVA.codconventas, MagicIVA.IMPUESTO " & _
            " FROM MagicIVA, IVA " & _
            " WHERE MagicIVA.codiva = IVA.CODIVA AND " & _
            " MagicIVA.CODCONCOMPRA = @CODCONCOMPRA "
    End If
    If Codigo_ConVentas <> "" Then
      sql = " SELECT MagicIVA.codmagiciva, MagicIVA.codiva, RTRIM(IVA.NUMIVA) AS NUMIVA, RTRIM(IVA.DESIVA) AS DESIVA, IVA.PORCENTAJEIVA, IVA.COHEFICIENTE, " & _
            "IVA.CUENTADEBE, " & _
            " (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS CODPLANCUENTAD, " & _
            " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS NUMPLANCUENTAD, " & _
            " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESPLANCUENTAD, " & _
            " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS SUBCUENTAD, " & _
            " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESSUBCUENTAD, " & _
            " IVA.CUENTAHABER, " & _
            " (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS CODPLANCUENTAH, " & _
            " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS NUMPLANCUENTAH, " & _
            " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESPLANCUENTAH, " & _
            " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS SUBCUENTAH, " & _
            " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESSUBCUENTAH, " & _
            " MagicIVA.importe, " & _
            " MagicIVA.codconcompra, MagicIVA.codconventas, MagicIVA.IMPUESTO " & _
            " FROM MagicIVA, IVA " & _
            " WHERE MagicIVA.codiva = IVA.CODIVA AND " & _
            " MagicIVA.CODCONVENTAS = @CODCONVENTAS "
    End If
    If Codigo_Compras <> "" Then
      sql = " SELECT MagicIVA.codmagiciva, MagicIVA.codiva, RTRIM(IVA.NUMIVA) AS NUMIVA, RTRIM(IVA.DESIVA) AS DESIVA, IVA.PORCENTAJEIVA, IVA.COHEFICIENTE, " & _
            "IVA.CUENTADEBE, " & _
            " (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS CODPLANCUENTAD, " & _
            " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS NUMPLANCUENTAD, " & _
            " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESPLANCUENTAD, " & _
            " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS SUBCUENTAD, " & _
            " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESSUBCUENTAD, " & _
            " IVA.CUENTAHABER, " & _
            " (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS CODPLANCUENTAH, " & _
            " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS NUMPLANCUENTAH, " & _
            " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESPLANCUENTAH, " & _
            " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS SUBCUENTAH, " & _
            " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESSUBCUENTAH, " & _
            " MagicIVA.importe, " & _
            " MagicIVA.codconcompra, MagicIVA.codconventas, MagicIVA.codcompra, MagicIVA.IMPUESTO " & _
            " FROM MagicIVA, IVA " & _
            " WHERE MagicIVA.codiva = IVA.CODIVA AND " & _
            " MagicIVA.CODCOMPRA = @CODCOMPRA "
    End If

    ' All three parameters are added whatever query was chosen, and only the one named in that
    ' query is used. With every argument empty there is no query text, so Fill fails, and nothing
    ' here catches it.
    da = New SqlDataAdapter(sql, cnn)
    da.SelectCommand.Parameters.AddWithValue("@CODCONCOMPRA", ValorSql(Codigo_ConCompras))
    da.SelectCommand.Parameters.AddWithValue("@CODCONVENTAS", ValorSql(Codigo_ConVentas))
    da.SelectCommand.Parameters.AddWithValue("@CODCOMPRA", ValorSql(Codigo_Compras))
    ds = New DataSet
    da.Fill(ds)
    cnn.Close()

    Return ds
  End Function

End Class
