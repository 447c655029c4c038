''' <summary>
''' Stores, edits, voids and reads withholding records spread over PAGORETENCION headers,
''' PAGOTIPORETEN type rows, PAGORETENFACTURA purchase details and PAGORETENNC credit-note links,
''' and moves the DETPC numbering counter. Writers open a connection through ser and start a named
''' transaction. They run their statements, and the audit call where there is one, through one
''' command bound to it, then commit; on an exception they roll back and return False. Readers
''' return either a filled DataSet after closing the connection or a live SqlDataReader whose
''' connection stays open for the caller. Connection, transaction, SQL text and key fields live at
''' class level, so calls on one instance must not overlap.
''' </summary>
Public Class RetencionTotal

    'declaracion de variables
    Dim sql As String
    ''' <summary>
    ''' Holds the purchase key of the current detail row while Insertar, InsertarTotal and Modificar
    ''' walk their purchase tables; it passes through Numero before entering SQL, so a non-numeric
    ''' value throws and rolls the transaction back.
    ''' </summary>
    Dim CodCompra As String
    ''' <summary>
    ''' Connection source for most methods: Abrir returns an open connection and Cerrar is called
    ''' with it in the Finally blocks. MaximoMas1, rango2 and Validar_Tabla replace this field with
    ''' a new instance, while Anular and DsRecorrerAnular use a local one instead.
    ''' </summary>
    Dim ser As New BD.ABD
    ''' <summary>
    ''' Helper shared by the writers for key lookups (Maximo) and for code and description lookups
    ''' (Descripcion_Tabla, Validar_Tabla) used to fill detail rows and audit text.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Audit writer; each call receives the transaction-bound command, so the movement is recorded
    ''' in the same unit of work as the data it describes.
    ''' </summary>
    Dim auditoria As New SentAuditoria.Auditoria
    'creacion del comando para sql
    Dim cmd As SqlClient.SqlCommand
    ''' <summary>
    ''' Last DataSet built by a reader method; each call replaces it, so a caller keeps the returned
    ''' reference rather than relying on this field.
    ''' </summary>
    Dim ds As DataSet
    ''' <summary>
    ''' Reader used by MaximoMas1, rango2 and Validar_Tabla; it is closed in their inner Finally
    ''' blocks after a single Read.
    ''' </summary>
    Dim dr As SqlClient.SqlDataReader
    Dim dr1 As SqlClient.SqlDataReader
    Dim da As SqlClient.SqlDataAdapter
    ''' <summary>
    ''' Connection of the running method; writers assign it at entry and close it in Finally, while
    ''' reader methods that return a SqlDataReader leave it open for the caller.
    ''' </summary>
    Dim cnn As SqlClient.SqlConnection
    ''' <summary>
    ''' Second connection field used only by DsObtenerCodNotaCredito and DsCargarPagoRetenNc, so
    ''' opening one of their readers leaves the connection held in cnn untouched.
    ''' </summary>
    Dim cnn1 As SqlClient.SqlConnection
    'creo la transaccion
    Dim myTrans As SqlClient.SqlTransaction

    ''' <summary>
    ''' Key of the header being written; every child row of one insert carries it. Modificar's
    ''' parameter Codretencion hides this field inside that method, because Visual Basic names are
    ''' case-insensitive.
    ''' </summary>
    Dim CodRetencion As Long
    ''' <summary>
    ''' First CODAFECTADA for PAGORETENNC rows; the loops add one after each insert, so a run
    ''' writing three links starting from 41 uses 41, 42 and 43.
    ''' </summary>
    Dim CodAfectada As Long
    ''' <summary>
    ''' Per-purchase retained amount for the IVA detail row, read from the RetenCompra column and
    ''' normalised before use; IMPFACTURA1 is the renta counterpart, read from RetenCompraRenta only
    ''' when CONDICION_RENTA is 1.
    ''' </summary>
    Dim IMPFACTURA As String
    Dim IMPFACTURA1 As String

    ''' <summary>
    ''' SMONTO and SVALORIVA at class level are hidden by locals of the same names inside Insertar
    ''' and Modificar, so those methods never write these fields.
    ''' </summary>
    Dim SMONTO As String
    Dim SIMPORTE As String
    Dim SVALORIVA As String
    Dim SBASE As String
    ''' <summary>
    ''' Text of the MonedaCompra column in InsertarTotal, handed to Descripcion_Tabla to find the
    ''' CODMONEDA stored in MC.
    ''' </summary>
    Dim MCSTR As String
    ''' <summary>
    ''' MC is the currency key found by matching MONEDA.NUMMONEDA; C1 and C2 hold the purchase
    ''' exchange rates as Integer, so detail rows receive whole-number rates.
    ''' </summary>
    Dim MC As Integer
    Dim C1 As Integer
    Dim C2 As Integer
    ''' <summary>
    ''' Loop counter shared by InsertarTotal, which counts from 1 and indexes row J - 1, and
    ''' InsertarTotalCOPIA, which counts from 0.
    ''' </summary>
    Dim J As Integer
    'funcion de insercion de retencion
    Public Function Insertar(ByVal NumTipoReten As String, ByVal FECHA As Date, ByVal CONCEPTO As String, ByVal VALORIVA As String, _
                            ByVal MONTO As String, ByVal BASE As String, ByVal PROVEEDOR As Long, _
                            ByVal IMPORTE As String, ByVal IMPORTE1 As String, ByVal _
                            PORCENTAJE As String, ByVal PORCENTAJE1 As String, ByVal TIPORETEN As Long, ByVal _
                            TIPORETEN1 As Long, ByVal DtCompras As DataTable, ByVal _
                            COHEFICIENTE As String, ByVal dtPagoRetenNc As DataTable, ByVal Responsable As String, _
                            ByVal RUCCI As String, ByVal ValorRenta As String, ByVal ValorRenta2 As String, ByVal SucCodigo As Long, ByVal Moneda As Long, ByVal Cotizacion1 As Integer, ByVal Cotizacion2 As Integer, ByVal CodUSU As Long, ByVal CodEmpresa As Long, ByVal CONDICION_IVA As Integer, ByVal CONDICION_RENTA As Integer, ByVal codcomprobante As Long, ByVal montorenta As String, ByVal IVARENTA As String) As Boolean
        'creo la conexcion
        cnn = New SqlClient.SqlConnection
        ' Insertar records one withholding for the purchases in DtCompras in a single transaction
        ' and returns True only after the audit call and the commit succeed. CONDICION_IVA = 1
        ' writes the IVA header, type row and per-purchase details with TIPORETEN; CONDICION_RENTA
        ' = 1 does the same for the renta side with TIPORETEN1; any other value skips that side.
        ' Credit-note links from dtPagoRetenNc are written first, whatever the flags.
        cnn = ser.Abrir()
        'configuro el SqlCommand
        Dim cmd As SqlClient.SqlCommand = cnn.CreateCommand
        'creo la transaccion
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarRetencion")
        'asocio el SqlCommand a la transaccion
        cmd.Connection = cnn
        ' ADO.NET requires a command on a connection with an open local transaction to have its
        ' Transaction set; without this line the first ExecuteNonQuery throws
        ' InvalidOperationException.
        cmd.Transaction = myTrans
        ' The new header key is one above the current highest CODRETEN; it is fixed before any
        ' insert because the link, type and detail rows all reference it.
        CodRetencion = sentFuncion.Maximo("codReten", "PAGORETENCION") + 1
        ' PAGORETENNC keys start one above their current maximum and rise by one per link row in
        ' the loop below.
        CodAfectada = sentFuncion.Maximo("CODAFECTADA", "PAGORETENNC") + 1

        ' Amounts arrive with dots as thousands separators and a comma as decimal mark. Removing
        ' the dots first and then turning the comma into a dot gives an invariant literal:
        ' "1.234,50" becomes "1234,50" and then "1234.50". Reversing the two calls would erase the
        ' decimal point just created. The same pair is applied to each amount below.
        MONTO = MONTO.Replace(".", "")
        MONTO = MONTO.Replace(",", ".")

        IMPORTE = IMPORTE.Replace(".", "")
        IMPORTE = IMPORTE.Replace(",", ".")

        IMPORTE1 = IMPORTE1.Replace(".", "")
        IMPORTE1 = IMPORTE1.Replace(",", ".")

        VALORIVA = VALORIVA.Replace(".", "")
        VALORIVA = VALORIVA.Replace(",", ".")

        BASE = BASE.Replace(".", "")
        BASE = BASE.Replace(",", ".")

        ValorRenta2 = ValorRenta2.Replace(".", "")
        ValorRenta2 = ValorRenta2.Replace(",", ".")

        ValorRenta = ValorRenta.Replace(".", "")
        ValorRenta = ValorRenta.Replace(",", ".")

        IVARENTA = IVARENTA.Replace(".", "")
        IVARENTA = IVARENTA.Replace(",", ".")
        montorenta = montorenta.Replace(".", "")
        montorenta = montorenta.Replace(",", ".")
        ' Percentages follow the same rule, so "2,5" becomes "2.5" and "10" is unchanged; Numero
        ' later rejects anything left that is not a plain invariant number.
        PORCENTAJE = PORCENTAJE.Replace(".", "")
        PORCENTAJE = PORCENTAJE.Replace(",", ".")

        PORCENTAJE1 = PORCENTAJE1.Replace(".", "")
        PORCENTAJE1 = PORCENTAJE1.Replace(",", ".")


        Try
            ' These locals hide the class fields of the same names for the rest of the Try block;
            ' they receive each purchase's retained total and IVA text in the detail loop.
            Dim SMONTO As String
            Dim SVALORIVA As String
            ' One PAGORETENNC row links each credit note (CodNota) to its purchase and to the new
            ' header; an empty table writes none. A DBNull in either column makes Numero throw,
            ' which rolls back everything written so far.
            For i = 0 To dtPagoRetenNc.Rows.Count - 1
                sql = ""
                sql = "INSERT INTO PAGORETENNC (CODAFECTADA,CODCOMPRA,CODNCREDITO,CODRETEN) VALUES ( " & CodAfectada & _
                ", " & Numero(dtPagoRetenNc.Rows(i).Item("Codcompra")) & ", " & Numero(dtPagoRetenNc.Rows(i).Item("CodNota")) & ", " & CodRetencion & " )"
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
                CodAfectada = CodAfectada + 1
            Next
            ' IVA side header: it stores VALORIVA, MONTO and IMPORTE and sets ESTADO to 0; Anular
            ' later marks voided headers with ESTADO 1.
            If CONDICION_IVA = 1 Then
                sql = ""
                ' FECHA is concatenated through its default string form inside quotes, so the
                ' server must be able to read the current culture's date format. Text fields go in
                ' as parameters, and numeric values pass through Numero, so only digits, a sign
                ' and a dot reach the SQL for them.
                sql = "INSERT INTO PAGORETENCION (CODRETEN,CODUSUARIO,CODEMPRESA,CODSUCURSAL,NUMRETEN,FECHA,CONCEPTO,VALORRENTA,VALORRENTA2,VALORIVA,MONTO,BASE,IMPORTE,RESPONSABLE,RUCCI,FecGra,CODMONEDA,CODPROVEEDOR,COTIZACION1,COTIZACION2, CODCOMPROBANTE, ESTADO) " & _
                "VALUES ( " & CodRetencion & ", " & CodUSU & ", " & CodEmpresa & ", " & _
                SucCodigo & "," & Numero(NumTipoReten) & " , '" & FECHA & "', @CONCEPTO," & Numero(ValorRenta) & "," & Numero(ValorRenta2) & "," & Numero(VALORIVA) & "," & Numero(MONTO) & "," & Numero(BASE) & _
                "," & Numero(IMPORTE) & ",@RESPONSABLE,@RUCCI, GETDATE()," & Moneda & "," & PROVEEDOR & ",'" & Cotizacion1 & "' ,'" & Cotizacion2 & " ', " & codcomprobante & ",0)"

                cmd.CommandText = sql
                AgregarParametro(cmd, "@CONCEPTO", CONCEPTO)
                AgregarParametro(cmd, "@RESPONSABLE", Responsable)
                AgregarParametro(cmd, "@RUCCI", RUCCI)
                cmd.ExecuteNonQuery()
                ' Clearing removes @CONCEPTO, @RESPONSABLE and @RUCCI so the renta branch can add
                ' parameters with the same names to this reused command without a duplicate-name
                ' error.
                cmd.Parameters.Clear()

                sql = ""
                ' The type row pairs the header with TIPORETEN and records the header IMPORTE and
                ' PORCENTAJE; drDetCompras joins details to it on both CODRETEN and CODTIPORETEN.
                sql = "INSERT INTO PAGOTIPORETEN (CODRETEN,CODUSUARIO,CODEMPRESA,CODTIPORETEN,IMPORTE,PORCENTAJE, FECGRA) VALUES ( " & _
                CodRetencion & ", " & CodUSU & ", " & CodEmpresa & ", " & TIPORETEN & " , " & Numero(IMPORTE) & ", " & Numero(PORCENTAJE) & ", GETDATE())"
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

            End If
            ' Renta side header: VALORIVA, MONTO and IMPORTE are written as NULL and the amounts
            ' go to MONTORENTA and MONTOIVA instead; the reader queries wrap these columns in
            ' ISNULL, so the NULLs come back as 0.
            If CONDICION_RENTA = 1 Then
                sql = ""
                sql = "INSERT INTO PAGORETENCION (CODRETEN,CODUSUARIO,CODEMPRESA,CODSUCURSAL,NUMRETEN,FECHA,CONCEPTO,VALORRENTA,VALORRENTA2,VALORIVA,MONTO,BASE,IMPORTE,RESPONSABLE," & _
                "RUCCI,FecGra,CODMONEDA,CODPROVEEDOR,COTIZACION1,COTIZACION2, CODCOMPROBANTE, ESTADO, MONTORENTA, MONTOIVA)  VALUES ( " & CodRetencion & ", " & CodUSU & ", " & CodEmpresa & ", " & _
                        SucCodigo & "," & Numero(NumTipoReten) & " , '" & FECHA & "', @CONCEPTO," & Numero(ValorRenta) & "," & Numero(ValorRenta2) & ",NULL,NULL," & Numero(BASE) & _
                       ",NULL,@RESPONSABLE,  @RUCCI, GETDATE()," & Moneda & "," & PROVEEDOR & ",'" & Cotizacion1 & "' ,'" & Cotizacion2 & " ', " & codcomprobante & ",0, " & Numero(montorenta) & ",  " & Numero(IVARENTA) & ")"

                cmd.CommandText = sql
                AgregarParametro(cmd, "@CONCEPTO", CONCEPTO)
                AgregarParametro(cmd, "@RESPONSABLE", Responsable)
                AgregarParametro(cmd, "@RUCCI", RUCCI)
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()

                sql = ""
                ' The renta type row uses TIPORETEN1 with IMPORTE1 and PORCENTAJE1, so the renta
                ' detail rows below can join to it.
                sql = "INSERT INTO PAGOTIPORETEN (CODRETEN,CODUSUARIO,CODEMPRESA,CODTIPORETEN,IMPORTE,PORCENTAJE, FecGra) VALUES ( " & _
                CodRetencion & ", " & CodUSU & ", " & CodEmpresa & ", " & TIPORETEN1 & " , " & Numero(IMPORTE1) & ", " & Numero(PORCENTAJE1) & ", GETDATE())"
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End If
            ' One pass per purchase row. Columns CODCOMPRA, RetenCompra, COMPRARETENIDA, IMPIVA,
            ' MonedaCompra, Cot1Compra, Cot2Compra and CUOTA are read, plus RetenCompraRenta on
            ' the renta side; assigning a DBNull cell to a String variable throws
            ' InvalidCastException and aborts the whole insert.
            For i = 0 To DtCompras.Rows.Count - 1
                CodCompra = DtCompras.Rows(i).Item("CODCOMPRA")


                IMPFACTURA = DtCompras.Rows(i).Item("RetenCompra")
                IMPFACTURA = IMPFACTURA.Replace(".", "")
                IMPFACTURA = IMPFACTURA.Replace(",", ".")

                SMONTO = DtCompras.Rows(i).Item("COMPRARETENIDA")
                SMONTO = SMONTO.Replace(".", "")
                SMONTO = SMONTO.Replace(",", ".")

                SVALORIVA = DtCompras.Rows(i).Item("IMPIVA")
                SVALORIVA = SVALORIVA.Replace(".", "")
                SVALORIVA = SVALORIVA.Replace(",", ".")

                If CONDICION_RENTA = 1 Then
                    IMPFACTURA1 = DtCompras.Rows(i).Item("RetenCompraRenta")
                    IMPFACTURA1 = IMPFACTURA1.Replace(".", "")
                    IMPFACTURA1 = IMPFACTURA1.Replace(",", ".")
                End If

                ' The currency key is looked up per row from that row's MonedaCompra, unlike
                ' InsertarTotal and Modificar, which take it from the last row.
                MC = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", DtCompras.Rows(i).Item("MonedaCompra"), CodEmpresa)
                'recupero la cotizaciones
                C1 = DtCompras.Rows(i).Item("Cot1Compra")
                'recupero la cotizaciones
                C2 = DtCompras.Rows(i).Item("Cot2Compra")

                'inserto el detalle del comprobante del afectado
                If CONDICION_IVA = 1 Then
                    sql = ""
                    ' The IVA detail row ties the purchase to TIPORETEN with its retained amount,
                    ' instalment number, retained total and IVA; when both flags are 1 a purchase
                    ' gets two detail rows here, one per type code.
                    sql = "INSERT INTO PAGORETENFACTURA (CODRETEN,CODTIPORETEN,CODCOMPRA,IMPMONEDACOMPRA,CODMONEDA,COTIZACION1,COTIZACION2, CUOTA, IMPCOMPRARETENIDA, IMPIVA)  VALUES ( " & CodRetencion & _
                    ", " & TIPORETEN & ",  " & Numero(CodCompra) & ", " & Numero(IMPFACTURA) & "," & MC & "," & C1 & "," & C2 & ", " & Numero(DtCompras.Rows(i).Item("CUOTA")) & ",  " & Numero(SMONTO) & ", " & Numero(SVALORIVA) & " ) "

                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                End If
                If CONDICION_RENTA = 1 Then
                    sql = ""
                    ' Renta detail row: same purchase, rates, instalment and totals as the IVA
                    ' row, but with TIPORETEN1 and the RetenCompraRenta amount.
                    sql = "INSERT INTO PAGORETENFACTURA (CODRETEN,CODTIPORETEN,CODCOMPRA,IMPMONEDACOMPRA,CODMONEDA,COTIZACION1,COTIZACION2, CUOTA, IMPCOMPRARETENIDA, IMPIVA) VALUES ( " & CodRetencion & _
                    ", " & TIPORETEN1 & ",  " & Numero(CodCompra) & ", " & Numero(IMPFACTURA1) & "," & MC & "," & C1 & "," & C2 & " , " & Numero(DtCompras.Rows(i).Item("CUOTA")) & ",  " & Numero(SMONTO) & ", " & Numero(SVALORIVA) & ") "

                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                End If
            Next
            'inserto el nuevo movimiento
            auditoria.InsertarMovimiento("Retencion", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, CodEmpresa), " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", PROVEEDOR, CodEmpresa), NumTipoReten, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Moneda, CodEmpresa), Cotizacion1, Cotizacion2, FECHA, FECHA, "", IMPORTE, DtCompras.Rows.Count, 1, 0, 0, CodUSU, CodEmpresa, cmd)

            ' The audit call above is given cmd and runs before this commit, so an exception it
            ' raises also rolls back every row written by this method.
            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' The full exception text is shown in a modal box on the calling thread before the
            ' rollback, so the transaction stays open until the user dismisses it.
            MsgBox(ex.ToString)
            Try
                ' Rolls back using the name given to BeginTransaction, undoing the statements run
                ' through cmd.
                myTrans.Rollback("InsertarRetencion")
                Return False
            Catch exm As SqlClient.SqlException
                ' A SqlException from Rollback is absorbed and the method still returns False;
                ' exceptions of other types from Rollback propagate to the caller.
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
                Return False
            End Try
        Finally
            'cierro la conexion
            cnn.Close()
            ' Finally runs after each Return, so the connection is closed on success and failure
            ' alike; Close is called before Cerrar receives it.
            ser.Cerrar(cnn)
        End Try
    End Function
    'funcion de inserccion de retencion
    Public Function InsertarTotal(ByVal NumTipoReten As String, ByVal FECHA As Date, ByVal CONCEPTO As String, ByVal VALORIVA As String, _
                        ByVal MONTO As String, ByVal BASE As String, ByVal PROVEEDOR As Long, _
                        ByVal IMPORTE As String, ByVal IMPORTE1 As String, ByVal _
                        PORCENTAJE As Decimal, ByVal PORCENTAJE1 As Decimal, ByVal TIPORETEN As Long, ByVal TIPORETEN1 As Long, ByVal DTCOMPRAS As DataTable, ByVal COHEFICIENTE As String, ByVal dtPagoRetenNc As DataTable, ByVal Responsable As String, ByVal RUCCI As String, ByVal ValorRenta As String, ByVal ValorRenta2 As String, ByVal SucCodigo As Long, ByVal Moneda As Long, ByVal Cotizacion1 As Integer, ByVal Cotizacion2 As Integer, ByVal CodUSU As Long, ByVal CodEmpresa As Long, ByVal CONDICION_IVA As Integer, ByVal CONDICION_RENTA As Integer, ByVal cod_comprobante As Long) As Boolean

        'creo la conexcion
        cnn = New SqlClient.SqlConnection
        ' InsertarTotal writes one header holding VALORIVA, MONTO and IMPORTE regardless of the
        ' flags and omits ESTADO, so that column takes whatever the table supplies. It then adds
        ' type rows and slim detail rows, without CUOTA, retained total or IVA, for whichever of
        ' CONDICION_IVA and CONDICION_RENTA equals 1. Transaction handling, error handling and
        ' cleanup match Insertar.
        cnn = ser.Abrir()
        'configuro el SqlCommand
        Dim cmd As SqlClient.SqlCommand = cnn.CreateCommand
        'creo la transaccion
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarRetencion")
        'asocio el SqlCommand a la transaccion
        cmd.Connection = cnn
        ' Binding is required for the same reason as in Insertar: a command left unbound throws on
        ' its first execute.
        cmd.Transaction = myTrans

        ' Key computed as in Insertar; the header, both type rows and all detail rows share it.
        CodRetencion = sentFuncion.Maximo("codReten", "PAGORETENCION") + 1
        CodAfectada = sentFuncion.Maximo("CODAFECTADA", "PAGORETENNC") + 1


        MONTO = MONTO.Replace(".", "")
        MONTO = MONTO.Replace(",", ".")

        IMPORTE = IMPORTE.Replace(".", "")
        IMPORTE = IMPORTE.Replace(",", ".")

        IMPORTE1 = IMPORTE1.Replace(".", "")
        IMPORTE1 = IMPORTE1.Replace(",", ".")

        VALORIVA = VALORIVA.Replace(".", "")
        VALORIVA = VALORIVA.Replace(",", ".")

        BASE = BASE.Replace(".", "")
        BASE = BASE.Replace(",", ".")

        ValorRenta2 = ValorRenta2.Replace(".", "")
        ValorRenta2 = ValorRenta2.Replace(",", ".")

        ValorRenta = ValorRenta.Replace(".", "")
        ValorRenta = ValorRenta.Replace(",", ".")


        Try
            sql = ""
            ' Written once whatever the flags are, so a call with both flags 0 still leaves a
            ' header and an audit entry, but no type or detail rows.
            sql = "INSERT INTO PAGORETENCION (CODRETEN,CODUSUARIO,CODEMPRESA,CODSUCURSAL,NUMRETEN,FECHA,CONCEPTO,VALORRENTA,VALORRENTA2,VALORIVA,MONTO,BASE,IMPORTE,RESPONSABLE," & _
            "RUCCI,FecGra,CODMONEDA,CODPROVEEDOR,COTIZACION1,COTIZACION2 , CODCOMPROBANTE ) " & _
            "VALUES ( " & CodRetencion & ", " & CodUSU & ", " & CodEmpresa & ", " & _
            SucCodigo & "," & Numero(NumTipoReten) & " , '" & FECHA & "', @CONCEPTO," & Numero(ValorRenta) & "," & Numero(ValorRenta2) & "," & Numero(VALORIVA) & "," & Numero(MONTO) & "," & Numero(BASE) & _
             "," & Numero(IMPORTE) & ",@RESPONSABLE,@RUCCI, GETDATE()," & Moneda & "," & PROVEEDOR & ",'" & Cotizacion1 & "' ,'" & Cotizacion2 & " ', " & cod_comprobante & "  )"

            cmd.CommandText = sql
            AgregarParametro(cmd, "@CONCEPTO", CONCEPTO)
            AgregarParametro(cmd, "@RESPONSABLE", Responsable)
            AgregarParametro(cmd, "@RUCCI", RUCCI)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            ' PORCENTAJE arrives as Decimal here and is concatenated directly rather than through
            ' Numero.
            If CONDICION_IVA = 1 Then
                sql = ""
                sql = "INSERT INTO PAGOTIPORETEN (CODRETEN,CODUSUARIO,CODEMPRESA,CODTIPORETEN,IMPORTE,PORCENTAJE, FECGRA) VALUES ( " & _
                    CodRetencion & ", " & CodUSU & ", " & CodEmpresa & ", " & TIPORETEN & " , " & Numero(IMPORTE) & ", " & PORCENTAJE & ", GETDATE())"
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End If
            If CONDICION_RENTA = 1 Then
                sql = ""
                sql = "INSERT INTO PAGOTIPORETEN (CODRETEN,CODUSUARIO,CODEMPRESA,CODTIPORETEN,IMPORTE,PORCENTAJE, FecGra) VALUES ( " & _
                CodRetencion & ", " & CodUSU & ", " & CodEmpresa & ", " & TIPORETEN1 & " , " & Numero(IMPORTE1) & ", " & PORCENTAJE1 & ", GETDATE())"
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End If

            ' One-based loop reading row J - 1: with three rows J runs 1 to 3 and reads rows 0 to
            ' 2; an empty table skips the loop and writes no details.
            For J = 1 To DTCOMPRAS.Rows.Count
                CodCompra = DTCOMPRAS.Rows(J - 1).Item("CODCOMPRA")

                ' RetenCompra is read raw here and normalised further down, after the currency
                ' lookup.
                IMPFACTURA = DTCOMPRAS.Rows(J - 1).Item("RetenCompra")
                If CONDICION_RENTA = 1 Then
                    IMPFACTURA1 = DTCOMPRAS.Rows(J - 1).Item("RetenCompraRenta")
                End If
                ' Currency text and both rates come from the last row of DTCOMPRAS on every pass,
                ' so all detail rows of one call share the last purchase's currency and rates.
                MCSTR = DTCOMPRAS.Rows(DTCOMPRAS.Rows.Count - 1).Item("MonedaCompra")

                MC = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", MCSTR, CodEmpresa)

                'recupero la cotizaciones
                C1 = DTCOMPRAS.Rows(DTCOMPRAS.Rows.Count - 1).Item("Cot1Compra")
                'recupero la cotizaciones
                C2 = DTCOMPRAS.Rows(DTCOMPRAS.Rows.Count - 1).Item("Cot2Compra")

                ' Same dot-then-comma normalisation as the header amounts, so Numero receives
                ' "1234.50" rather than "1.234,50".
                IMPFACTURA = IMPFACTURA.Replace(".", "")
                IMPFACTURA = IMPFACTURA.Replace(",", ".")
                If CONDICION_RENTA = 1 Then
                    IMPFACTURA1 = IMPFACTURA1.Replace(".", "")
                    IMPFACTURA1 = IMPFACTURA1.Replace(",", ".")
                End If

                'inserto el detalle del comprobante del afectado
                If CONDICION_IVA = 1 Then
                    sql = ""
                    ' IVA detail with only the key, type, purchase, retained amount, currency and
                    ' rates; drDetComprasTOTAL reads these rows and attaches the type row through
                    ' its outer join.
                    sql = "INSERT INTO PAGORETENFACTURA (CODRETEN,CODTIPORETEN,CODCOMPRA,IMPMONEDACOMPRA,CODMONEDA,COTIZACION1,COTIZACION2) VALUES ( " & CodRetencion & _
                    ", " & TIPORETEN & ",  " & Numero(CodCompra) & ", " & Numero(IMPFACTURA) & "," & MC & "," & C1 & "," & C2 & " )"
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                End If
                If CONDICION_RENTA = 1 Then
                    sql = ""
                    ' Renta detail row for the same purchase under TIPORETEN1; with both flags set
                    ' the purchase has two detail rows for this key, and drDetComprasTOTAL leaves
                    ' out purchases counted more than once under a key.
                    sql = "INSERT INTO PAGORETENFACTURA (CODRETEN,CODTIPORETEN,CODCOMPRA,IMPMONEDACOMPRA,CODMONEDA,COTIZACION1,COTIZACION2) VALUES ( " & CodRetencion & _
                    ", " & TIPORETEN1 & ",  " & Numero(CodCompra) & ", " & Numero(IMPFACTURA1) & "," & MC & "," & C1 & "," & C2 & " )"
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                End If
            Next
            'inserto el nuevo movimiento
            auditoria.InsertarMovimiento("Retencion", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, CodEmpresa), " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", PROVEEDOR, CodEmpresa), NumTipoReten, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Moneda, CodEmpresa), Cotizacion1, Cotizacion2, FECHA, FECHA, "", IMPORTE, DTCOMPRAS.Rows.Count, 1, 0, 0, CodUSU, CodEmpresa, cmd)

            ' The commit follows the audit call, so a failed audit undoes the header, type rows
            ' and details as well.
            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("InsertarRetencion")
                Return False
            Catch exm As SqlClient.SqlException
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
                Return False
            End Try
        Finally
            'cierro la conexion
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

    Public Function Eliminar(ByVal codigo As Long, ByVal num As String, ByVal fechaMovimiento As String, _
                   ByVal fechaProceso As String, ByVal codCliente As Long, ByVal detalle As DataTable, ByVal codSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal Moneda As String, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, ByVal Importe As String) As Boolean
        cnn = New SqlClient.SqlConnection
        ' Eliminar removes one withholding by key: credit-note links, purchase details and type
        ' rows first, then the header, all in one transaction, and then writes an audit movement.
        ' Unlike the insert methods it shows no message on failure; it rolls back and returns
        ' False without telling the user. The deletes filter only by codReten, not by company.
        cnn = ser.Abrir()
        'configuro el SqlCommand
        Dim CMD As SqlClient.SqlCommand = cnn.CreateCommand
        'creo la transaccion
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarTipoReten")

        'asocio el SqlCommand a la transaccion
        CMD.Connection = cnn
        CMD.Transaction = myTrans
        Try

            sql = ""
            ' Row counts from ExecuteNonQuery are not checked, so a key with no rows still leads
            ' to an audit entry and a True result.
            sql = "DELETE FROM PAGORETENNC WHERE codReten = " & codigo & ""
            CMD.CommandText = sql
            CMD.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM PAGORETENFACTURA WHERE codReten = " & codigo & ""
            CMD.CommandText = sql
            CMD.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM PAGOTIPORETEN WHERE codReten = " & codigo & ""
            CMD.CommandText = sql
            CMD.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM PAGORETENCION WHERE codReten = " & codigo & ""
            CMD.CommandText = sql
            CMD.ExecuteNonQuery()


            ' The three values after the row count are 0, 0, 1 here, against 1, 0, 0 in the insert
            ' methods and 0, 1, 0 in Modificar. The currency description is looked up by NUMMONEDA
            ' because Moneda arrives as that text, while the insert methods look it up by
            ' CODMONEDA.
            auditoria.InsertarMovimiento("Retencion", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", codCliente, codEmpresa), num, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", Moneda, codEmpresa), Cotizacion1, Cotizacion2, fechaMovimiento, fechaProceso, "", Importe, detalle.Rows.Count, 0, 0, 1, codUsuario, codEmpresa, CMD)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarTipoReten")
                Return False
            Catch exm As SqlClient.SqlException
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
                Return False
            End Try
        Finally
            'cierro la conexion
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

    Public Function Modificar(ByVal Codretencion As Long, ByVal NumReten As String, ByVal FECHA As Date, ByVal CONCEPTO As String, ByVal _
                                VALORIVA As String, ByVal MONTO As String, ByVal BASE As String, ByVal PROVEEDOR As Long, ByVal IMPORTE As String, _
                                ByVal PORCENTAJE As Integer, ByVal TIPORETEN As Long, ByVal DTCOMPRAS As DataTable, ByVal dtPagoRetenNc As DataTable, ByVal _
                                COHEFICIENTE As String, ByVal Responsable As String, ByVal RUCCI As String, ByVal ValorRenta As String, _
                                ByVal ValorRenta2 As String, ByVal Moneda As Long, ByVal Cotizacion1 As Integer, ByVal Cotizacion2 As Integer, ByVal CodUSU As Long, ByVal CodEmpresa As Long, ByVal SucCodigo As Long) As Boolean

        'creo la conexion
        cnn = New SqlClient.SqlConnection
        ' Modificar rewrites an existing withholding in one transaction: it updates the header and
        ' every type row of the key with the same IMPORTE and PORCENTAJE, replaces the purchase
        ' details from DTCOMPRAS, deletes the credit-note links and writes an audit entry. After
        ' the commit it calls VolverCargarPagoRetenNc, which inserts the links from dtPagoRetenNc
        ' in a separate transaction.
        cnn = ser.Abrir()
        'configuro el SqlCommand
        Dim CMD As SqlClient.SqlCommand = cnn.CreateCommand
        'creo la transaccion
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarRetencion")
        'asocio el SqlCommand a la transaccion
        CMD.Connection = cnn
        CMD.Transaction = myTrans
        ' Amounts get the same dot-then-comma normalisation as in Insertar before they reach
        ' Numero.
        ValorRenta2 = ValorRenta2.Replace(".", "")
        ValorRenta2 = ValorRenta2.Replace(",", ".")

        ValorRenta = ValorRenta.Replace(".", "")
        ValorRenta = ValorRenta.Replace(",", ".")

        MONTO = MONTO.Replace(".", "")
        MONTO = MONTO.Replace(",", ".")

        IMPORTE = IMPORTE.Replace(".", "")
        IMPORTE = IMPORTE.Replace(",", ".")

        VALORIVA = VALORIVA.Replace(".", "")
        VALORIVA = VALORIVA.Replace(",", ".")

        BASE = BASE.Replace(".", "")
        BASE = BASE.Replace(",", ".")

        Try
            sql = ""
            ' NUMRETEN is sent as a parameter here, unlike in the inserts. The WHERE clause
            ' matches key and company, so a key belonging to another company updates nothing and
            ' the method still goes on to commit. VALORRENTA and VALORRENTA2 are written as quoted
            ' literals.
            sql = "UPDATE PAGORETENCION SET NUMRETEN = @NUMRETEN, FECHA = '" & FECHA & "', CONCEPTO = @CONCEPTO," & _
            "VALORIVA = " & Numero(VALORIVA) & ", IMPORTE = " & Numero(IMPORTE) & ",  RESPONSABLE = @RESPONSABLE," & _
            "RUCCI = @RUCCI, MONTO = " & Numero(MONTO) & ", BASE = " & Numero(BASE) & _
            ", FECGRA = GETDATE (),  CODPROVEEDOR = " & PROVEEDOR & ",VALORRENTA = '" & Numero(ValorRenta) & "',VALORRENTA2 = '" & Numero(ValorRenta2) & "', " & _
            "COTIZACION1 = " & Cotizacion1 & ",COTIZACION2= " & Cotizacion2 & _
            "   WHERE CODRETEN  = " & Codretencion & " and CodEmpresa = " & CodEmpresa & " "
            CMD.CommandText = sql
            AgregarParametro(CMD, "@NUMRETEN", NumReten)
            AgregarParametro(CMD, "@CONCEPTO", CONCEPTO)
            AgregarParametro(CMD, "@RESPONSABLE", Responsable)
            AgregarParametro(CMD, "@RUCCI", RUCCI)
            CMD.ExecuteNonQuery()
            CMD.Parameters.Clear()


            'Modifico el PAGOTIPORETEN 
            sql = ""
            ' This update hits every PAGOTIPORETEN row of the key, so a withholding with both an
            ' IVA and a renta type row ends up with the same IMPORTE and PORCENTAJE on both;
            ' PORCENTAJE is an Integer here.
            sql = "UPDATE PAGOTIPORETEN SET IMPORTE = " & Numero(IMPORTE) & ", PORCENTAJE = " & PORCENTAJE & _
            "  WHERE CodReten = " & Codretencion & " and CodEmpresa = " & CodEmpresa & " "
            CMD.CommandText = sql
            CMD.ExecuteNonQuery()

            '' MODIFICAR EL DETALLE DE LAS FACTURAS AFECTADAS POR LA RETENCION
            '' LLENAMOS EL DETALLE DE FACTURA


            sql = ""
            ' Details are replaced wholesale: all rows of the key are deleted and one is inserted
            ' per row of DTCOMPRAS, so a purchase dropped from the table disappears from the
            ' withholding.
            sql = "DELETE FROM PAGORETENFACTURA WHERE codReten = " & Codretencion & ""
            CMD.CommandText = sql
            CMD.ExecuteNonQuery()

            Dim RCOMPRASSTR As Integer
            Dim SMONTO As String
            Dim SVALORIVA As String


            ' RCOMPRASSTR is the row count; the loop runs i from 1 to it and reads row i - 1, and
            ' it also locates the last row, RCOMPRASSTR - 1, for currency and rates.
            RCOMPRASSTR = DTCOMPRAS.Rows.Count

            For i = 1 To RCOMPRASSTR
                CodCompra = DTCOMPRAS.Rows(i - 1).Item("CODCOMPRA")


                IMPFACTURA = DTCOMPRAS.Rows(i - 1).Item("RetenCompra")
                IMPFACTURA = IMPFACTURA.Replace(".", "")
                IMPFACTURA = IMPFACTURA.Replace(",", ".")


                ' Currency and rates come from the last row for every detail, as in InsertarTotal.
                MC = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", DTCOMPRAS.Rows(RCOMPRASSTR - 1).Item("MonedaCompra"), CodEmpresa)
                'recupero la cotizaciones
                C1 = DTCOMPRAS.Rows(RCOMPRASSTR - 1).Item("Cot1Compra")
                'recupero la cotizaciones
                C2 = DTCOMPRAS.Rows(RCOMPRASSTR - 1).Item("Cot2Compra")


                SMONTO = DTCOMPRAS.Rows(i - 1).Item("COMPRARETENIDA")
                SMONTO = SMONTO.Replace(".", "")
                SMONTO = SMONTO.Replace(",", ".")

                SVALORIVA = DTCOMPRAS.Rows(i - 1).Item("IMPIVA")
                SVALORIVA = SVALORIVA.Replace(".", "")
                SVALORIVA = SVALORIVA.Replace(",", ".")
                'inserto el detalle del comprobante del afectado
                sql = ""
                ' Each purchase gets one detail row under TIPORETEN, so a renta detail row that
                ' existed before the update is not recreated.
                sql = "INSERT INTO PAGORETENFACTURA (CODRETEN,CODTIPORETEN,CODCOMPRA,IMPMONEDACOMPRA,CODMONEDA,COTIZACION1,COTIZACION2,  CUOTA, IMPCOMPRARETENIDA, IMPIVA)  VALUES ( " & Codretencion & _
                ", " & TIPORETEN & ",  " & Numero(CodCompra) & ", " & Numero(IMPFACTURA) & "," & MC & "," & C1 & "," & C2 & " , " & Numero(DTCOMPRAS.Rows(i - 1).Item("CUOTA")) & ",  " & Numero(SMONTO) & ", " & Numero(SVALORIVA) & ")"
                CMD.CommandText = sql
                CMD.ExecuteNonQuery()

            Next

            sql = ""
            ' Links are removed inside this transaction and recreated only after the commit, by
            ' VolverCargarPagoRetenNc.
            sql = "DELETE FROM PAGORETENNC WHERE codReten = " & Codretencion & ""
            CMD.CommandText = sql
            CMD.ExecuteNonQuery()


            auditoria.InsertarMovimiento("Retencion", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, CodEmpresa), " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", PROVEEDOR, CodEmpresa), NumReten, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Moneda, CodEmpresa), Cotizacion1, Cotizacion2, FECHA, FECHA, "", IMPORTE, DTCOMPRAS.Rows.Count, 0, 1, 0, CodUSU, CodEmpresa, CMD)

            myTrans.Commit()
            ' VolverCargarPagoRetenNc opens its own connection and transaction and reassigns the
            ' shared cnn and myTrans fields; its Boolean result is not checked, so Modificar
            ' returns True once its own commit has succeeded.
            VolverCargarPagoRetenNc(dtPagoRetenNc, Codretencion)
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("ModificarTipoReten")
                Return False
            Catch exm As SqlClient.SqlException
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
                Return False
            End Try
        Finally
            'cierro la conexion
            cnn.Close()
        End Try

    End Function

    Public Function VolverCargarPagoRetenNc(ByVal dtPagoRetenNc As DataTable, ByVal Codretencion As Long) As Boolean
        'creo la conexcion
        cnn = New SqlClient.SqlConnection
        ' Inserts one PAGORETENNC row per row of dtPagoRetenNc under the given withholding key,
        ' with CODAFECTADA values counting up from one above the current maximum, and commits them
        ' together. An empty table commits nothing and returns True; a DBNull in Codcompra or
        ' CodNota makes Numero throw and rolls the batch back.
        cnn = ser.Abrir()
        'configuro el SqlCommand
        Dim cmd As SqlClient.SqlCommand = cnn.CreateCommand
        'creo la transaccion
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "VolverCargarPagoRetenNc")
        'asocio el SqlCommand a la transaccion
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        CodAfectada = sentFuncion.Maximo("CODAFECTADA", "PAGORETENNC") + 1

        Try
            For i = 0 To dtPagoRetenNc.Rows.Count - 1
                sql = ""
                sql = "INSERT INTO PAGORETENNC (CODAFECTADA,CODCOMPRA,CODNCREDITO,CODRETEN) VALUES ( " & CodAfectada & _
                ", " & Numero(dtPagoRetenNc.Rows(i).Item("Codcompra")) & ", " & Numero(dtPagoRetenNc.Rows(i).Item("CodNota")) & ", " & Codretencion & " )"
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
                CodAfectada = CodAfectada + 1
            Next
            myTrans.Commit()

            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("VolverCargarPagoRetenNc")
                Return False
            Catch exm As SqlClient.SqlException
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
                Return False
            End Try
        Finally
            'cierro la conexion
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

    Public Function Modificar_detpc(ByVal ipMaquina As String, ByVal ultimo As Long, ByVal ultingresado As Long, ByVal CodEmpresa As Long, ByVal codsucursal As Long, ByVal codcomprobante As Long) As Boolean
        cnn = New SqlClient.SqlConnection
        ' Moves the DETPC counter ULTIMO for one voucher type, company, branch and machine IP, but
        ' only forward: with ultimo 120 and ultingresado 118 the row is set to 120, while ultimo
        ' 118 against 120 runs no statement and still commits and returns True. The IP goes in as
        ' a parameter; the numeric keys are concatenated.
        cnn = ser.Abrir()
        'configuro el SqlCommand
        Dim cmd As SqlClient.SqlCommand = cnn.CreateCommand
        'creo la transaccion
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarPc")
        'asocio el SqlCommand a la transaccion
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try
            'MODIFICAR EL DETPC
            If ultimo > ultingresado Then
                sql = ""
                sql = "UPDATE DETPC SET ULTIMO = " & ultimo & " WHERE CODCOMPROBANTE = " & codcomprobante & " and CodEmpresa = " & CodEmpresa & " AND CODSUCURSAL =" & codsucursal & " AND IP =@IP "
                cmd.CommandText = sql
                AgregarParametro(cmd, "@IP", ipMaquina)
                cmd.ExecuteNonQuery()
            End If


            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("ModificarPc")
                Return False
            Catch exm As SqlClient.SqlException
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
                Return False
            End Try
        Finally
            'cierro la conexion
            cnn.Close()
            ser.Cerrar(cnn)
        End Try

    End Function

    Public Function Modificar_detpcTotal(ByVal ipMaquina As String, ByVal ultimo As Long, ByVal CodEmpresa As Long, ByVal codsucursal As Long, ByVal codcomprobante As Long) As Boolean
        cnn = New SqlClient.SqlConnection
        ' Sets ULTIMO with no comparison, so it can also move the counter backwards; a filter
        ' matching no DETPC row updates nothing and still returns True.
        cnn = ser.Abrir()
        'configuro el SqlCommand
        Dim cmd As SqlClient.SqlCommand = cnn.CreateCommand
        'creo la transaccion
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarPc")
        'asocio el SqlCommand a la transaccion
        cmd.Connection = cnn
        cmd.Transaction = myTrans

        Try
            'MODIFICAR EL DETPC
            sql = ""
            sql = "UPDATE DETPC SET ULTIMO = " & ultimo & " WHERE CODCOMPROBANTE = " & codcomprobante & " and CodEmpresa = " & CodEmpresa & " AND CODSUCURSAL =" & codsucursal & " AND IP =@IP "
            cmd.CommandText = sql
            AgregarParametro(cmd, "@IP", ipMaquina)
            cmd.ExecuteNonQuery()

            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("ModificarPc")
                Return False
            Catch exm As SqlClient.SqlException
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
                Return False
            End Try
        Finally
            'cierro la conexion
            cnn.Close()
            ser.Cerrar(cnn)
        End Try

    End Function


    'funcion que selecciona los codigos de la tabla
    Public Function DsRecorrerCodigo(ByVal Codigo_De_Empresa As Long) As DataSet
        cnn = New SqlClient.SqlConnection
        ' Returns the header keys of one company ordered by NUMRETEN; the DataSet is filled and
        ' the connection closed before returning, so it can be used after the call.
        cnn = ser.Abrir()
        da = New SqlClient.SqlDataAdapter
        sql = ""
        sql = "SELECT CODRETEN FROM PAGORETENCION WHERE CodEmpresa = " & Codigo_De_Empresa & " ORDER BY NUMRETEN"
        da = New SqlClient.SqlDataAdapter(sql, cnn)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        ser.Cerrar(cnn)
        Return ds
    End Function

    Public Function DrObtenerCodigosRetenciones(ByVal Codigo_Retencion As Long) As SqlClient.SqlDataReader
        cnn = New SqlClient.SqlConnection
        ' Returns an open reader over the type codes of a withholding's detail rows, one row per
        ' detail, so a code repeats once per purchase. The connection stays open in cnn while the
        ' caller reads; ExecuteReader is called without CommandBehavior.CloseConnection, so
        ' closing the reader does not close it.
        cnn = ser.Abrir()
        Dim cmd1 As New SqlClient.SqlCommand
        sql = ""
        sql = " SELECT CODTIPORETEN AS CODIGO FROM PAGORETENFACTURA WHERE CODRETEN =" & Codigo_Retencion & " ORDER BY CODTIPORETEN"
        cmd1 = New SqlClient.SqlCommand(sql, cnn)
        Dim DR As SqlClient.SqlDataReader
        DR = cmd1.ExecuteReader
        Return DR
    End Function


    Public Function DsObtenerCodNotaCredito(ByVal Codcompra As Long, ByVal EmpCodigo As Long) As SqlClient.SqlDataReader
        cnn1 = New SqlClient.SqlConnection
        ' Open reader over the credit-note keys of one purchase in one company, sorted ascending;
        ' it runs on cnn1, and closing the reader leaves that connection open.
        cnn1 = ser.Abrir()
        Dim cmd1 As New SqlClient.SqlCommand
        sql = ""
        sql = " SELECT CODNCREDITO AS CODIGO FROM PAGONOTACREDITO WHERE CODCOMPRA =" & Codcompra & " AND CODEMPRESA =" & EmpCodigo & " ORDER BY CODNCREDITO"
        cmd1 = New SqlClient.SqlCommand(sql, cnn1)
        Dim DR As SqlClient.SqlDataReader
        DR = cmd1.ExecuteReader
        Return DR
    End Function

    Public Function DsCargarPagoRetenNc(ByVal CodRetencion As Long) As SqlClient.SqlDataReader
        cnn1 = New SqlClient.SqlConnection
        ' Open reader over the credit-note links of a withholding in CODAFECTADA order, the order
        ' in which Insertar and VolverCargarPagoRetenNc numbered them.
        cnn1 = ser.Abrir()
        Dim cmd1 As New SqlClient.SqlCommand
        sql = ""
        sql = " SELECT CODAFECTADA AS CODAFECTADA, CODCOMPRA AS CODCOMPRA, CODNCREDITO AS CODNCREDITO, CODRETEN AS CODRETEN  FROM PAGORETENNC WHERE CODRETEN =" & CodRetencion & " ORDER BY CODAFECTADA "
        cmd1 = New SqlClient.SqlCommand(sql, cnn1)
        Dim DR As SqlClient.SqlDataReader
        DR = cmd1.ExecuteReader
        Return DR
    End Function

    Public Function DsRecorrerDescripcion(ByVal CodReten As Long, ByVal CODEMPRESA As Long) As DataSet
        cnn = New SqlClient.SqlConnection
        ' Loads one header with its provider, currency and voucher type. The comma joins act as
        ' inner joins, so a header whose provider, currency or voucher type has no match, such as
        ' the headers Anular writes with a NULL provider, returns no row.
        cnn = ser.Abrir()
        da = New SqlClient.SqlDataAdapter
        sql = ""
        ' Amounts are multiplied by COTIZACION1 and NULL products become 0; FECHA uses style 103,
        ' dd/mm/yyyy. VALORRENTA appears twice, converted and then raw; DataAdapter.Fill keeps the
        ' first as VALORRENTA and names the second VALORRENTA1.
        sql = "SELECT PR.CODRETEN AS CODRETEN, RTRIM(PR.NUMRETEN) AS NUMRETEN, CONVERT(VARCHAR(10), PR.FECHA ,103) AS FECHA, PR.CODPROVEEDOR AS CODPROVEEDOR, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(P.RUC) AS RUC," & _
        " RTRIM(P.NOMBRE) + ' ' + RTRIM(P.APELLIDO) AS PROVEEDOR, RTRIM(P.DIRECCION) AS DIRECCION, PR.CODMONEDA AS CODMONEDA,RTRIM(M.NUMMONEDA) AS NUMMONEDA, PR.COTIZACION1 AS COTIZACION1," & _
        "PR.COTIZACION2 AS COTIZACION2,RTRIM(PR.CONCEPTO) AS CONCEPTO, ISNULL(PR.VALORRENTA*PR.COTIZACION1,0) AS VALORRENTA,ISNULL(PR.VALORRENTA2*PR.COTIZACION1,0) AS VALORRENTA2,ISNULL(PR.MONTO*PR.COTIZACION1,0) AS MONTO, " & _
        "ISNULL(PR.BASE*PR.COTIZACION1,0) AS BASE, ISNULL(PR.VALORIVA*PR.COTIZACION1,0) AS VALORIVA,ISNULL(PR.IMPORTE*PR.COTIZACION1,0) AS RETENCION, RTRIM(PR.RESPONSABLE) AS RESPONSABLE, RTRIM(PR.RUCCI) AS RUCRESPONSABLE, ISNULL(PR.CODCOMPROBANTE,0) AS CODCOMPROBANTE, " & _
        "ISNULL(PR.MONTORENTA,0) AS MONTORENTA, ISNULL(PR.VALORRENTA,0) AS VALORRENTA, ISNULL(RTRIM(TC.NUMTIPOCOMPRO),'') AS NUMCOMPROBANTE, ISNULL(RTRIM(TC.DESCOMPROBANTE),'') AS DESCOMPROBANTE FROM PROVEEDOR P, PAGORETENCION PR, MONEDA M, TIPOCOMPROBANTE TC WHERE P.CODPROVEEDOR=PR.CODPROVEEDOR AND M.CODMONEDA=PR.CODMONEDA " & _
        "AND PR.CODCOMPROBANTE = TC.CODCOMPROBANTE AND PR.CODRETEN =" & CodReten & " AND PR.CODEMPRESA =" & CODEMPRESA & " "
        da = New SqlClient.SqlDataAdapter(sql, cnn)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        ser.Cerrar(cnn)
        Return ds
    End Function

    Public Function DsRecorrerDescripciontotal(ByVal CodReten As Long, ByVal CODEMPRESA As Long) As DataSet
        cnn = New SqlClient.SqlConnection
        ' Same header query as DsRecorrerDescripcion without MONTORENTA and the raw VALORRENTA
        ' column, so VALORRENTA here is only the converted value.
        cnn = ser.Abrir()
        da = New SqlClient.SqlDataAdapter
        sql = ""
        sql = "SELECT PR.CODRETEN AS CODRETEN, RTRIM(PR.NUMRETEN) AS NUMRETEN, CONVERT(VARCHAR(10), PR.FECHA ,103) AS FECHA, PR.CODPROVEEDOR AS CODPROVEEDOR, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(P.RUC) AS RUC," & _
        " RTRIM(P.NOMBRE) + ' ' + RTRIM(P.APELLIDO) AS PROVEEDOR, RTRIM(P.DIRECCION) AS DIRECCION, PR.CODMONEDA AS CODMONEDA,RTRIM(M.NUMMONEDA) AS NUMMONEDA, PR.COTIZACION1 AS COTIZACION1," & _
        "PR.COTIZACION2 AS COTIZACION2,RTRIM(PR.CONCEPTO) AS CONCEPTO, ISNULL(PR.VALORRENTA*PR.COTIZACION1,0) AS VALORRENTA,ISNULL(PR.VALORRENTA2*PR.COTIZACION1,0) AS VALORRENTA2,ISNULL(PR.MONTO*PR.COTIZACION1,0) AS MONTO, " & _
        "ISNULL(PR.BASE*PR.COTIZACION1,0) AS BASE, ISNULL(PR.VALORIVA*PR.COTIZACION1,0) AS VALORIVA,ISNULL(PR.IMPORTE*PR.COTIZACION1,0) AS RETENCION, RTRIM(PR.RESPONSABLE) AS RESPONSABLE, RTRIM(PR.RUCCI) AS RUCRESPONSABLE  " & _
        ", ISNULL(PR.CODCOMPROBANTE,0) AS CODCOMPROBANTE,  ISNULL(RTRIM(TC.NUMTIPOCOMPRO),'') AS NUMCOMPROBANTE, ISNULL(RTRIM(TC.DESCOMPROBANTE),'') AS DESCOMPROBANTE  " & _
        "FROM PROVEEDOR P, PAGORETENCION PR, MONEDA M , TIPOCOMPROBANTE TC  WHERE P.CODPROVEEDOR=PR.CODPROVEEDOR AND M.CODMONEDA=PR.CODMONEDA  " & _
        "AND PR.CODCOMPROBANTE = TC.CODCOMPROBANTE AND PR.CODRETEN =" & CodReten & " AND PR.CODEMPRESA =" & CODEMPRESA & " "
        da = New SqlClient.SqlDataAdapter(sql, cnn)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        ser.Cerrar(cnn)
        Return ds
    End Function

    'Lee los detalles de cada comprobante (Facturas Afectadas por Retencion)
    Public Function drDetCompras(ByVal CodReten As Long, ByVal CodEmpresa As Long) As SqlClient.SqlDataReader
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()
        ' Reads one row per detail of a withholding with its purchase, voucher type, currency and
        ' matching type row. The inner join on PAGOTIPORETEN needs CODTIPORETEN to match, so
        ' details with a NULL type code, as InsertarTotalCOPIA writes, are left out.
        Dim cmd1 As New SqlClient.SqlCommand
        sql = ""
        ' For purchases whose NUMMONEDA equals 'DL', rates come from the withholding header and
        ' totals are converted with its COTIZACION2; for any other currency they use the
        ' purchase's own rates and COTIZACION1. Example: IMPCOMPRARETENIDA 100 with header
        ' COTIZACION2 7000 gives TOTALCOMPRA 700000. RETENCION is the unconverted IMPMONEDACOMPRA.
        sql = " SELECT  C.CODCOMPRA AS CODCOMPRA, C.CODMONEDA AS CODMONEDA, " & _
            " M.NUMMONEDA AS NUMMONEDA,C.CODCOMPROBANTE AS CODCOMPROBANTE, " & _
            " RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(C.NUMCOMPRA) AS NUMCOMPRA, " & _
            " ISNULL(PRF.CUOTA,0) AS CUOTA, " & _
            " CONVERT(VARCHAR(10),C.FECHACOMPRA,103) AS FECHACOMPRA, " & _
            " CASE WHEN M.NUMMONEDA = 'DL' THEN PR.COTIZACION1 ELSE C.COTIZACION1 END AS COTIZACION1, " & _
            " CASE WHEN M.NUMMONEDA = 'DL' THEN PR.COTIZACION2 ELSE C.COTIZACION2 END AS COTIZACION2, " & _
            " CASE WHEN M.NUMMONEDA = 'DL'  THEN ISNULL(PRF.IMPCOMPRARETENIDA*PR.COTIZACION2,0) " & _
            " ELSE ISNULL(PRF.IMPCOMPRARETENIDA*C.COTIZACION1,0) END AS TOTALCOMPRA, " & _
            " CASE WHEN M.NUMMONEDA = 'DL'  THEN ISNULL (PRF.IMPIVA* PR.COTIZACION2,0) " & _
            "ELSE ISNULL (PRF.IMPIVA* C.COTIZACION1,0) END AS TOTALIVA, " & _
            " ISNULL(PR.VALORRENTA,0) AS RENTA,  " & _
            " ISNULL(PRF.IMPMONEDACOMPRA,0) AS RETENCION, " & _
            " PTR.PORCENTAJE AS PORCENTAJE, PTR.CODTIPORETEN AS CODTIPORETEN " & _
            " FROM COMPRAS C " & _
            " INNER JOIN TIPOCOMPROBANTE T ON C.CODCOMPROBANTE = T.CODCOMPROBANTE " & _
            " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & _
            " INNER JOIN PAGORETENFACTURA PRF ON C.CODCOMPRA = PRF.CODCOMPRA " & _
            " INNER JOIN PAGORETENCION PR ON PRF.CODRETEN = PR.CODRETEN " & _
            " INNER JOIN PAGOTIPORETEN PTR ON PR.CODRETEN=PTR.CODRETEN AND PRF.CODTIPORETEN=PTR.CODTIPORETEN " & _
            " WHERE C.CODEMPRESA = " & CodEmpresa & " AND PR.CODRETEN =" & CodReten & " "

        cmd1 = New SqlClient.SqlCommand(sql, cnn)
        Dim DR As SqlClient.SqlDataReader
        DR = cmd1.ExecuteReader
        Return DR
    End Function

    'Lee los detalles de cada comprobante (Facturas Afectadas por Retencion)
    Public Function drDetComprasTOTAL(ByVal CodReten As Long, ByVal CODEMPRESA As Long) As SqlClient.SqlDataReader
        cnn = New SqlClient.SqlConnection
        ' Returns an open reader with purchase totals, credit-note sums and retained amounts per
        ' detail row, each converted by the purchase's or note's COTIZACION1; the connection stays
        ' open in cnn while the caller reads.
        cnn = ser.Abrir()
        Dim cmd1 As New SqlClient.SqlCommand
        sql = ""
        ' The left join keeps detail rows whose CODTIPORETEN is NULL, as InsertarTotalCOPIA writes
        ' them. PORCENTAJE comes from PRF.PORCENTAJEIVA, which only InsertarTotalCOPIA fills, else
        ' from the PAGOTIPORETEN row InsertarTotal writes; IMPORTE from PRF.TOTALMR (0 when unset).
        sql = " SELECT  C.CODCOMPRA AS CODCOMPRA, C.CODMONEDA AS CODMONEDA, M.NUMMONEDA AS NUMMONEDA,C.CODCOMPROBANTE AS CODCOMPROBANTE, RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, CONVERT(VARCHAR(10),C.FECHACOMPRA,103) AS FECHACOMPRA," & vbCrLf & _
            " C.NUMCOMPRA AS NUMCOMPRA, C.COTIZACION1 AS COTIZACION1, C.COTIZACION2 AS COTIZACION2, " & vbCrLf & _
            " ISNULL (C.TOTALCOMPRA * C.COTIZACION1,0)AS TOTALCOMPRA ,  " & vbCrLf & _
            "ISNULL (C.TOTALIVA* C.COTIZACION1,0) AS TOTALIVA," & vbCrLf & _
            " /*ISNULL(PRF.IMPCOMPRARETENIDA*PRF.COTIZACION1,0)*/ ISNULL(PRF.TOTALMR*PRF.COTIZACION1,0) AS IMPORTE," & vbCrLf & _
            " ISNULL(C.TOTALGRAVADA*C.COTIZACION1,0) AS TOTALGRAVADA," & vbCrLf & _
            " ISNULL (C.TOTALDESCUENTO * C.COTIZACION1,0) AS DESCUENTO, /*PTR.PORCENTAJE*/ ISNULL(PRF.PORCENTAJEIVA, PTR.PORCENTAJE) AS PORCENTAJE,PTR.CODTIPORETEN AS CODTIPORETEN," & vbCrLf & _
            " ISNULL((((C.TOTALEXENTA*C.COTIZACION1)+ (C.TOTALGRAVADA*C.COTIZACION1))-(C.TOTALDESCUENTO*C.COTIZACION1)),0) AS TOTALSINIVA," & vbCrLf & _
            " ISNULL((SELECT SUM(PN.TOTALGRAVADA*PN.COTIZACION1) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS TOTALGRAVADA1," & vbCrLf & _
            " ISNULL((SELECT SUM(PN.TOTALIVA*PN.COTIZACION1) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS TOTALIVA1," & vbCrLf & _
            " ISNULL((SELECT SUM(PN.TOTALCOMPROBANTE*PN.COTIZACION1) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS TOTALCOMPROBANTE, " & vbCrLf & _
            " ISNULL((SELECT SUM(PN.TOTALDESCUENTO*PN.COTIZACION1) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS TOTALDESCUENTO1, " & vbCrLf & _
            " ISNULL((SELECT SUM(PN.TOTALEXENTA*PN.COTIZACION1) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS TOTALEXENTA1," & vbCrLf & _
            " ISNULL((SELECT SUM((((PN.TOTALEXENTA*PN.COTIZACION1)+ (PN.TOTALGRAVADA*PN.COTIZACION1)) - (PN.TOTALDESCUENTO*PN.COTIZACION1))) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS TOTALSINIVA1, " & vbCrLf & _
            " (ISNULL((((C.TOTALEXENTA*C.COTIZACION1)+ (C.TOTALGRAVADA*C.COTIZACION1))-(C.TOTALDESCUENTO*C.COTIZACION1)),0)- ISNULL((SELECT SUM((((PN.TOTALEXENTA*PN.COTIZACION1)+ (PN.TOTALGRAVADA*PN.COTIZACION1))-(PN.TOTALDESCUENTO*PN.COTIZACION1))) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0)) AS IVATOTAL " & vbCrLf & _
            " /*FROM COMPRAS C, TIPOCOMPROBANTE T, PAGORETENFACTURA PRF, PAGOTIPORETEN PTR,MONEDA M*/" & vbCrLf & _
            " FROM COMPRAS C " & vbCrLf & _
            " INNER JOIN TIPOCOMPROBANTE T ON C.CODCOMPROBANTE = T.CODCOMPROBANTE " & vbCrLf & _
            " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & vbCrLf & _
            " INNER JOIN PAGORETENFACTURA PRF ON C.CODCOMPRA = PRF.CODCOMPRA " & vbCrLf & _
            " INNER JOIN PAGORETENCION PR ON PRF.CODRETEN = PR.CODRETEN " & vbCrLf & _
            " LEFT OUTER JOIN PAGOTIPORETEN PTR ON PR.CODRETEN=PTR.CODRETEN AND PRF.CODTIPORETEN=PTR.CODTIPORETEN " & vbCrLf & _
            " WHERE C.CODEMPRESA = " & CODEMPRESA & " AND PR.CODRETEN =" & CodReten & " " & vbCrLf & _
            " AND (SELECT COUNT(CODRETEN)FROM PAGORETENFACTURA WHERE CODRETEN =" & CodReten & " AND CODCOMPRA = C.CODCOMPRA) <= 1" & vbCrLf
        ' The final condition leaves out any purchase with more than one detail row under this
        ' key, such as the IVA and renta pair InsertarTotal writes when both flags are 1. IVATOTAL
        ' is the purchase net (exenta plus gravada minus descuento) less the same net summed over
        ' its credit notes: with 1000 gravada, no exenta or discount, rate 1 and notes netting
        ' 200, it is 800.
        cmd1 = New SqlClient.SqlCommand(sql, cnn)
        Dim DR As SqlClient.SqlDataReader
        DR = cmd1.ExecuteReader
        Return DR
    End Function

    Public Function drCompras(ByVal CodCompra As Long, ByVal NumeroCuota As Long) As SqlClient.SqlDataReader
        cnn = New SqlClient.SqlConnection
        ' Returns an open reader with one purchase's full data. The UNION ALL branches split on
        ' how many FACTURAPAGAR rows the purchase has: with at most one, the first branch returns
        ' it with zero balances and ignores NumeroCuota; with more, the second returns only
        ' instalment NumeroCuota, and only while its SALDOCUOTA and the purchase total less
        ' retained amounts are both positive. Each inner join must match, and each matching
        ' ORDENPAGO row yields its own result row.
        cnn = ser.Abrir()
        Dim cmd1 As New SqlClient.SqlCommand
        sql = ""
        ' Column names come from the first branch, so FP.IMPORTECUOTA from the second branch
        ' arrives as SALDOCUOTA. SALDOCUOTARETENCION is the instalment balance less the amounts
        ' retained on that instalment, or for instalment numbers of 0 or below the purchase total
        ' less all retained amounts: SALDOCUOTA 500 with 50 retained on it gives 450.
        sql = " SELECT C.CODCOMPRA, C.CODPROVEEDOR, C.CODMONEDA, C.CODCOMPROBANTE, C.CODSUCURSAL, " & _
            " CONVERT(VARCHAR(10),C.FECHACOMPRA,103) AS FECHACOMPRA, " & _
            " C.TOTALEXENTA, C.TOTALGRAVADA, C.TOTALIVA, C.TOTALDESCUENTO, C.TOTALCOMPRA, (C.TOTALEXENTA + C.TOTALGRAVADA) AS SUBTOTAL, C.COTIZACION1, C.BASEIMPONIBLE, " & _
            " C.COTIZACION2, RTRIM(C.NUMCOMPRA) AS NUMCOMPRA, C.FECGRA,C.CODCENTRO ,C.CODTIPOGASTODET,RTRIM (CC.NUMCENTRO)AS NUMCENTRO, " & _
            " RTRIM(CC.DESCENTRO) AS DESCENTRO,RTRIM (TG.NUMTIPOGASTODET) AS TIPOGASTODET,RTRIM (TG.DESTIPOGASTODET) AS DESTIPOGASTO, " & _
            " RTRIM(R.NUMRESPONSABLE) AS NUMRESPONSABLE, RTRIM(R.DESRESPONSABLE) AS DESRESPONSABLE, " & _
            " RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(RTRIM(P.APELLIDO)+' ' + RTRIM(P.NOMBRE)) AS NOMBREPROVEEDOR, " & _
            " RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " & _
            " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & _
            " RTRIM(TC.DESCOMPROBANTE)AS DESCOMPROBANTE, ISNULL(MODALIDADPAGO, 0) AS MODALIDADPAGO, " & _
            " OP.NROORDEN, OP.IMPORTE, 0 AS SALDOCUOTA, 0 AS SALDOCUOTARETENCION " & _
            " FROM COMPRAS C " & _
            " INNER JOIN PROVEEDOR P ON C.CODPROVEEDOR = P.CODPROVEEDOR " & _
            " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & _
            " INNER JOIN SUCURSAL S ON C.CODSUCURSAL = S.CODSUCURSAL " & _
            " INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
            " INNER JOIN RESPONSABLE R ON C.NUMRESPONSABLE = R.NUMRESPONSABLE AND C.RES_CODEMPRESA = R.CODEMPRESA " & _
            " INNER JOIN CENTROCOSTO CC ON C.CODCENTRO = CC.CODCENTRO " & _
            " INNER JOIN TIPOGASTODET TG ON C.CODTIPOGASTODET = TG.CODTIPOGASTODET " & _
            " INNER JOIN ORDENPAGO OP ON C.CODCOMPRA = OP.CODCOMPRA " & _
            " WHERE C.CODCOMPRA = " & CodCompra & "  " & _
            " AND (SELECT COUNT(ISNULL(F.NUMEROCUOTA,0)) FROM FACTURAPAGAR F WHERE F.CODCOMPRA = C.CODCOMPRA) <= 1 " & _
            " UNION ALL  SELECT C.CODCOMPRA, C.CODPROVEEDOR, C.CODMONEDA, C.CODCOMPROBANTE, C.CODSUCURSAL, " & _
            " CONVERT(VARCHAR(10), C.FECHACOMPRA, 103) AS FECHACOMPRA, " & _
            " C.TOTALEXENTA, C.TOTALGRAVADA, C.TOTALIVA, C.TOTALDESCUENTO, C.TOTALCOMPRA, (C.TOTALEXENTA + C.TOTALGRAVADA) AS SUBTOTAL, C.COTIZACION1, C.BASEIMPONIBLE, " & _
            " C.COTIZACION2, RTRIM(C.NUMCOMPRA) AS NUMCOMPRA, C.FECGRA,C.CODCENTRO ,C.CODTIPOGASTODET,RTRIM (CC.NUMCENTRO)AS NUMCENTRO, " & _
            " RTRIM(CC.DESCENTRO) AS DESCENTRO,RTRIM (TG.NUMTIPOGASTODET) AS TIPOGASTODET,RTRIM (TG.DESTIPOGASTODET) AS DESTIPOGASTO, " & _
            " RTRIM(R.NUMRESPONSABLE) AS NUMRESPONSABLE, RTRIM(R.DESRESPONSABLE) AS DESRESPONSABLE, " & _
            " RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(RTRIM(P.APELLIDO)+' ' + RTRIM(P.NOMBRE)) AS NOMBREPROVEEDOR, " & _
            " RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " & _
            " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & _
            " RTRIM(TC.DESCOMPROBANTE)AS DESCOMPROBANTE, ISNULL(MODALIDADPAGO, 0) AS MODALIDADPAGO, " & _
            " OP.NROORDEN, OP.IMPORTE, FP.IMPORTECUOTA AS SALCUOTA, " & _
            " CASE WHEN  FP.NUMEROCUOTA > 0 " & _
            " THEN " & _
            " FP.SALDOCUOTA - ISNULL((SELECT SUM(R.IMPMONEDACOMPRA) FROM PAGORETENFACTURA R WHERE R.CODCOMPRA = C.CODCOMPRA AND R.CUOTA = FP.NUMEROCUOTA ),0) " & _
            " ELSE " & _
            " C.TOTALCOMPRA - ISNULL((SELECT SUM(R.IMPMONEDACOMPRA) FROM PAGORETENFACTURA R WHERE R.CODCOMPRA = C.CODCOMPRA),0) " & _
            " END AS SALDOCUOTARETENCION " & _
            " FROM COMPRAS C INNER JOIN PROVEEDOR P ON C.CODPROVEEDOR = P.CODPROVEEDOR " & _
            " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & _
            " INNER JOIN SUCURSAL S ON C.CODSUCURSAL = S.CODSUCURSAL " & _
            " INNER JOIN TIPOCOMPROBANTE TC ON C.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
            " INNER JOIN RESPONSABLE R ON C.NUMRESPONSABLE = R.NUMRESPONSABLE AND C.RES_CODEMPRESA = R.CODEMPRESA " & _
            " INNER JOIN CENTROCOSTO CC ON C.CODCENTRO = CC.CODCENTRO " & _
            " INNER JOIN TIPOGASTODET TG ON C.CODTIPOGASTODET = TG.CODTIPOGASTODET " & _
            " INNER JOIN ORDENPAGO OP ON C.CODCOMPRA = OP.CODCOMPRA " & _
            " INNER JOIN FACTURAPAGAR FP ON C.CODCOMPRA = FP.CODCOMPRA " & _
            " WHERE FP.SALDOCUOTA > 0 " & _
            " AND C.CODCOMPRA = " & CodCompra & " " & _
            " AND FP.NUMEROCUOTA = " & NumeroCuota & " " & _
            "  AND (SELECT COUNT(ISNULL(F.NUMEROCUOTA,0)) FROM FACTURAPAGAR F WHERE F.CODCOMPRA = C.CODCOMPRA) > 1 " & _
            " AND (C.TOTALCOMPRA - ISNULL((SELECT SUM(R.IMPCOMPRARETENIDA) " & _
            " FROM PAGORETENFACTURA R WHERE R.CODCOMPRA = C.CODCOMPRA),0)) > 0 "
        cmd1 = New SqlClient.SqlCommand(sql, cnn)
        Dim DR As SqlClient.SqlDataReader
        DR = cmd1.ExecuteReader
        Return DR
    End Function

    'FUNCION QUE TRAE LAS COMPRAS CARGADAS como retenidas 
    Public Function drComprastotal(ByVal Codigo_venta As Long, ByVal Tipo_Comprobante As Byte) As SqlClient.SqlDataReader
        cnn = New SqlClient.SqlConnection
        ' Returns what remains of a purchase of the given voucher type after earlier withholdings:
        ' TOTALIVA, TOTALCOMPRA and BASEAFECTA subtract the largest VALORIVA, MONTO and BASE among
        ' the headers linked to it through detail rows, not their sum, so with earlier values 30
        ' and 50 the subtraction is 50. Voided headers are not filtered out. Credit-note columns
        ' are raw sums with no rate applied, and COTIZACION and COTIZACION1 both carry the
        ' purchase's first rate.
        cnn = ser.Abrir()
        Dim cmd As New SqlClient.SqlCommand
        sql = ""
        sql = " SELECT RTRIM (C.CODCOMPRA) AS CODCOMPRA,RTRIM (C.CODMONEDA)AS CODMONEDA , " & _
             " ISNULL ((C.TOTALIVA),0)  - ISNULL ((SELECT MAX(pr.valoriva) FROM PAGORETENCION PR INNER JOIN PAGORETENFACTURA PRF " & _
             "ON PRF.CODRETEN = PR.CODRETEN AND PRF.CODCOMPRA = " & Codigo_venta & " ),0)  AS TOTALIVA, " & _
             " RTRIM (C.CODCOMPROBANTE) AS CODCOMPROBANTE, RTRIM (C.CODPROVEEDOR) AS CODPROVEEDOR, " & _
             " RTRIM (C.NUMCOMPRA) AS NUMCOMPRA,CONVERT(VARCHAR(10),C.FECHACOMPRA,103) AS FECHACOMPRA, " & _
             "ISNULL ((C.TOTALCOMPRA),0)  - ISNULL ((SELECT MAX(MONTO) FROM PAGORETENCION PR INNER JOIN PAGORETENFACTURA PRF ON PRF.CODRETEN = PR.CODRETEN AND PRF.CODCOMPRA = " & Codigo_venta & " ),0)  AS TOTALCOMPRA  , " & _
             "ISNULL (C.TOTALDESCUENTO,0) AS DESCUENTO, ISNULL(C.TOTALEXENTA,0) AS TOTALEXENTA, " & _
             " ISNULL((SELECT SUM(PN.TOTALGRAVADA) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS BASEAFECTA1, " & _
             "ISNULL((SELECT SUM(PN.TOTALIVA) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS TOTALIVA1, " & _
             "ISNULL((SELECT SUM(PN.TOTALCOMPROBANTE) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS TOTALCOMPROBANTE, " & _
             "ISNULL((SELECT SUM(PN.TOTALDESCUENTO) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS TOTALDESCUENTO1,  " & _
             " ISNULL((SELECT SUM(PN.TOTALEXENTA) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS TOTALEXENTA1, " & _
             "ISNULL((SELECT SUM((((PN.TOTALEXENTA)+ (PN.TOTALGRAVADA))-(PN.TOTALDESCUENTO))) FROM PAGONOTACREDITO PN WHERE PN.CODCOMPRA=C.CODCOMPRA),0) AS TOTALSINIVA1 , " & _
             "C.COTIZACION1  AS COTIZACION ,C.COTIZACION1  AS COTIZACION1 , C.COTIZACION2  AS COTIZACION2 ,C.TOTALGRAVADA  - ISNULL ((SELECT MAX(pr.BASE) FROM PAGORETENCION PR INNER JOIN PAGORETENFACTURA PRF ON PRF.CODRETEN = PR.CODRETEN AND PRF.CODCOMPRA = " & Codigo_venta & " ),0)  AS BASEAFECTA ,(((C.TOTALEXENTA)+ (C.TOTALGRAVADA))-(C.TOTALDESCUENTO)) AS TOTALSINIVA  FROM COMPRAS C  WHERE C.CODCOMPRA =" & Codigo_venta & " AND C.CODCOMPROBANTE = " & Tipo_Comprobante & " "
        cmd = New SqlClient.SqlCommand(sql, cnn)
        Dim dr As SqlClient.SqlDataReader
        dr = cmd.ExecuteReader
        Return dr
    End Function


    'funcion que carga el maximo codigo de compra y le suma 1
    Public Function MaximoMas1(ByVal nombre_campo As String, ByVal nombre_tabla As String) As Long
        'suponemos que es el primero
        MaximoMas1 = 1
        ser = New BD.ABD
        ' The caller can append a WHERE clause to nombre_tabla, as Anular does, since the text is
        ' concatenated after FROM. MAX over no rows yields NULL, adding 1 to DBNull throws, and
        ' the catch returns 0, so the result is either the maximum plus one, for example 58 when
        ' the maximum is 57, or 0. This method assigns the shared ser and cnn fields.
        cnn = ser.Abrir()
        sql = ""
        sql = "SELECT MAX(" & nombre_campo & ") AS maximo FROM " & nombre_tabla & ""
        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                MaximoMas1 = dr.Item("maximo") + 1
                Return MaximoMas1
            Catch
                Return 0
            Finally
                dr.Close()
            End Try
        Finally

        End Try
    End Function


    Public Function rango2(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String, ByVal codigo_empresa As Long, ByVal condicion As String) As String
        ser = New BD.ABD
        ' Returns the trimmed value of one column from the first row read where campo_buscado
        ' equals variable_ingresada in the company; the value is concatenated as written, so text
        ' must arrive already quoted. With no row, Item throws, the catch returns 0 and the String
        ' result is "0". The inner Finally closes the reader and the connection on both paths.
        cnn = ser.Abrir()
        sql = ""
        sql = "SELECT rtrim(" & nombre_campo & ") AS rango2 FROM " & nombre_tabla & " where " & campo_buscado & " = " & variable_ingresada & " and codempresa = " & codigo_empresa & " "
        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                rango2 = dr.Item("rango2")
                Return rango2
            Catch
                Return 0
            Finally
                dr.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try

        Finally

        End Try
    End Function


    'funcion que trae el codigo de la tabla segun el parametro ingresado
    Public Function Validar_Tabla(ByVal laike As String, ByVal codigo_empresa As String) As Long

        ser = New BD.ABD
        ' Finds a TIPORETENCION code whose description contains laike anywhere, within the
        ' company; both values go in as parameters. With several matches the first row read wins,
        ' as there is no ORDER BY; with none the catch returns 0. Percent signs and underscores
        ' inside laike act as LIKE wildcards.
        cnn = ser.Abrir()

        sql = ""
        sql = "SELECT CODTIPORETEN AS codigo FROM TIPORETENCION WHERE DESTIPORETEN LIKE @laike and codempresa = @codempresa "
        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            AgregarParametro(cmd, "@laike", "%" & laike & "%")
            AgregarParametro(cmd, "@codempresa", codigo_empresa)
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                Validar_Tabla = dr.Item("codigo")
                Return Validar_Tabla
            Catch
                Return 0
            Finally
                dr.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try

        Finally

        End Try
    End Function


    Public Function drrRetencion(ByVal Compratext As String, ByVal CodTipoReten As Long) As SqlClient.SqlDataReader
        cnn = New SqlClient.SqlConnection
        ' Aggregates the purchases listed in Compratext against the IVA row with CODIVA 1 and one
        ' withholding type. Per purchase, BASEAFECTA is (gravada + IVA) times COTIZACION1,
        ' TOTALIVA is that times (COHEFICIENTE - 1), and MONTORETEN is TOTALIVA times PORCENTAJE /
        ' 100; each is cast to INT, which truncates, before summing. With gravada 1000, IVA 100
        ' and rate 1 the base is 1100. ListaNumeros builds the IN list and throws on any
        ' non-numeric item before the query runs.
        cnn = ser.Abrir()
        Dim cmd3 As New SqlClient.SqlCommand
        sql = ""
        sql = " SELECT  MAX (I.COHEFICIENTE) AS COHEFICIENTE," & _
            "SUM(CAST(((C.TOTALCOMPRA))* (C.COTIZACION1) AS INT))AS TOTALVENTA, " & _
            " SUM (CAST((((C.TOTALGRAVADA) + (C.TOTALIVA))* COTIZACION1)AS INT)) AS BASEAFECTA, " & _
            " SUM (CAST((((C.TOTALGRAVADA)+(C.TOTALIVA))*(C.COTIZACION1))* ((I.COHEFICIENTE)-1)AS INT)) AS TOTALIVA, " & _
            " SUM (CAST((((((C.TOTALGRAVADA)+(C.TOTALIVA))*(C.COTIZACION1))* ((I.COHEFICIENTE)-1))* (T.PORCENTAJE / 100 ))AS INT)) AS MONTORETEN, " & _
            " MAX (CAST((T.PORCENTAJE)AS INT)) as PORCENTAJE,SUM (cast (((C.TOTALEXENTA)* (C.COTIZACION1))+ ((C.TOTALGRAVADA)* (C.COTIZACION1)) as int) ) AS TOTALSINIVA  " & _
            " FROM COMPRAS C,IVA I, TIPORETENCION T " & _
            " WHERE C.CODCOMPRA IN (" & ListaNumeros(Compratext) & ") AND I.CODIVA = 1 AND T.CODTIPORETEN = " & CodTipoReten & " "
        cmd3 = New SqlClient.SqlCommand(sql, cnn)
        Dim DR As SqlClient.SqlDataReader
        DR = cmd3.ExecuteReader
        Return DR
    End Function

    'ANULACION
    Public Function Anular(ByVal codigo As Long, ByVal nroCheque As String, ByVal cuenta As String, ByVal beneficiario As String, ByVal importe As String, ByVal vencimiento As String, ByVal moneda As String, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal codUsuario As Long, ByVal succodigo As Long, ByVal codEmpresa As Long, ByVal tipo As Integer, ByVal IPMAQUINA As String) As Boolean
        ' Anular voids a withholding in one transaction. With tipo 0 it marks the existing header
        ' with ESTADO 1 and audits it. Any other tipo inserts a new header with zero amounts, no
        ' provider, CODMONEDA 1 and ESTADO 1 under number nroCheque, advances DETPC when that
        ' number is the next one for this machine, and audits it under a different label. The
        ' local ser hides the field, but cnn and myTrans are the shared fields.
        Dim ser As New BD.ABD
        'creo la conexcion
        cnn = ser.Abrir()
        'creo la transaccion
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "AnularRetencion")
        'configuro el SqlCommand
        Dim CMD As SqlClient.SqlCommand = cnn.CreateCommand
        'asocio el SqlCommand a la transaccion
        CMD.Connection = cnn
        CMD.Transaction = myTrans
        Try
            If tipo = 0 Then

                'ACTUALIZO EL ESTADO QUE YA SE ENCUENTRA ANULADO
                sql = ""
                ' Only ESTADO changes; amounts, details and links stay, and DsRecorrerAnular
                ' reports the flag as ANULADO.
                sql = "UPDATE PAGORETENCION SET ESTADO = 1 " & _
                      " WHERE CODRETEN = " & codigo & " AND CODEMPRESA = " & codEmpresa & " "
                CMD.CommandText = sql
                CMD.ExecuteNonQuery()

                'ANULA LA RETENION Y ACTUALIZA SUS VALORES
                auditoria.InsertarMovimiento("Anular Retencion", "", "", nroCheque, moneda, cotizacion1, cotizacion2, "Fecha = " & vencimiento, Today.ToShortDateString, "", importe, 0, 0, 1, 0, codUsuario, codEmpresa, CMD)
            Else

                ''ME TRAE EL MAXIMO CODRETEN
                Dim MAXIMOCODRETEN As Long
                ' Key for the new header, one above the current highest CODRETEN, as in the insert
                ' methods.
                MAXIMOCODRETEN = sentFuncion.Maximo("CODRETEN", "PAGORETENCION") + 1

                ''ME TRAE EL CODIGO COMPROBANTE
                Dim codf As Long
                ' codf here and codcompro below look up the same TIPOCOMPROBANTE row by
                ' NUMTIPOCOMPRO through two helper functions; codf goes into the header and the
                ' audit entry, codcompro into the DETPC filters.
                codf = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", "RET", codEmpresa)


                sql = ""
                ' Number, date and both rates go in as text parameters; CONCEPTO and CODPROVEEDOR
                ' are NULL, so the joins to PROVEEDOR in DsRecorrerDescripcion and
                ' DsRecorrerAnular skip this header.
                sql = "INSERT INTO PAGORETENCION (CODRETEN,CODUSUARIO,CODEMPRESA,CODSUCURSAL,NUMRETEN,FECHA,CONCEPTO,VALORRENTA,VALORRENTA2,VALORIVA,MONTO,BASE,IMPORTE,RESPONSABLE," & _
            "RUCCI,FecGra,CODMONEDA,CODPROVEEDOR,COTIZACION1,COTIZACION2, CODCOMPROBANTE,ESTADO)  VALUES ( " & MAXIMOCODRETEN & ", " & codUsuario & ", " & codEmpresa & ", " & succodigo & ",@NUMRETEN , @FECHA, NULL,0,0,0,0,0,0,'',''," & _
            " GETDATE(),1,NULL,@COTIZACION1 ,@COTIZACION2, " & codf & ",1)"
                CMD.CommandText = sql
                AgregarParametro(CMD, "@NUMRETEN", nroCheque)
                AgregarParametro(CMD, "@FECHA", vencimiento)
                AgregarParametro(CMD, "@COTIZACION1", cotizacion1)
                AgregarParametro(CMD, "@COTIZACION2", cotizacion2 & " ")
                CMD.ExecuteNonQuery()
                CMD.Parameters.Clear()


                'la retencnion fue anulada ya en el sistema por lo tanto debo si es el unico actualizar  en caso de eleimada de varias me fijo si es la ultima me fijo 
                ''CHECKEO QUE SEA EL ULTIMO 
                Dim codcompro As String = sentFuncion.Descripcion_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", "RET", codEmpresa)

                ' MaximoMas1 receives a table name with a WHERE clause appended; the IP is
                ' embedded in quotes with its single quotes doubled. It returns the highest ULTIMO
                ' plus one, or 0 when no DETPC row matches.
                Dim ultimo As String = MaximoMas1("ULTIMO", "DETPC WHERE CODCOMPROBANTE =" & codcompro & " AND CODEMPRESA =" & codEmpresa & " AND CODSUCURSAL =" & succodigo & " AND IP ='" & Replace(IPMAQUINA, "'", "''") & "'")

                ' This is a string comparison: with ULTIMO 57 the text "58" is compared to
                ' nroCheque, so "58" matches but "0058" does not; on a match ULTIMO becomes 58 and
                ' the voided number counts as used.
                If ultimo = nroCheque Then

                    'ACTUALIZAR EL PC 
                    sql = ""
                    sql = "UPDATE DETPC SET ULTIMO = " & ultimo & " WHERE CODCOMPROBANTE = " & codcompro & " and CodEmpresa = " & codEmpresa & " AND CODSUCURSAL =" & succodigo & " AND IP =@IP "
                    CMD.CommandText = sql
                    AgregarParametro(CMD, "@IP", IPMAQUINA)
                    CMD.ExecuteNonQuery()
                    CMD.Parameters.Clear()

                End If


                auditoria.InsertarMovimiento("Anular Retencion No Ingresadas", succodigo, codf, nroCheque, moneda, cotizacion1, cotizacion2, "Fecha = " & vencimiento, Today.ToShortDateString, "", importe, 0, 0, 1, 0, codUsuario, codEmpresa, CMD)
            End If

            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("AnularRetencion")
                Return False
            Catch
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
                Return False
            End Try
        Finally
            ser.Cerrar(cnn)
        End Try
    End Function


    'funcion que selecciona dela tabla segun el codigo solo para estado anulado
    Public Function DsRecorrerAnular(ByVal codigo_de_busqueda As String, ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlClient.SqlConnection
        Dim ser As New BD.ABD
        cnn = ser.Abrir()

        da = New SqlClient.SqlDataAdapter
        sql = ""
        sql = "SELECT  (P.IMPORTE) AS IMPORTE, (P.COTIZACION1) AS COTIZACION1, (P.COTIZACION2) AS COTIZACION2, " & _
        " RTRIM(M.CODMONEDA) AS CODMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
        " ISNULL(CONVERT(VARCHAR(10),P.FECHA,103),'') AS FECHA, " & _
        " ISNULL(P.ESTADO,0) AS ANULADO, " & _
        " P.CODPROVEEDOR, RTRIM(PR.NUMPROVEEDOR) AS NUMPROVEEDOR,  " & _
        " ISNULL(RTRIM(PR.APELLIDO),'') + ' ' + ISNULL(RTRIM(PR.NOMBRE),'') AS PROVEEDOR " & _
        " FROM PAGORETENCION P, PROVEEDOR PR, MONEDA M " & _
        " WHERE P.CODRETEN = @CODRETEN" & _
        " And P.CODEMPRESA = " & codigo_empresa & "" & _
        "  AND P.CODPROVEEDOR = PR.CODPROVEEDOR AND P.CODMONEDA = M.CODMONEDA "
        da = New SqlClient.SqlDataAdapter(sql, cnn)
        AgregarParametro(da.SelectCommand, "@CODRETEN", codigo_de_busqueda)
        ds = New DataSet
        da.Fill(ds)
        ser.Cerrar(cnn)
        Return ds
    End Function

    Public Function InsertarTotalCOPIA(ByVal NumTipoReten As String, ByVal FECHA As Date, ByVal CONCEPTO As String, ByVal VALORIVA As String, _
                        ByVal MONTO As String, ByVal BASE As String, ByVal PROVEEDOR As Long, _
                        ByVal IMPORTE As String, ByVal IMPORTE1 As String, ByVal _
                        PORCENTAJE As Decimal, ByVal PORCENTAJE1 As Decimal, ByVal TIPORETEN As Long, ByVal TIPORETEN1 As Long, ByVal DTCOMPRAS As DataTable, ByVal COHEFICIENTE As String, ByVal dtPagoRetenNc As DataTable, ByVal Responsable As String, ByVal RUCCI As String, ByVal ValorRenta As String, ByVal ValorRenta2 As String, ByVal SucCodigo As Long, ByVal Moneda As Long, ByVal Cotizacion1 As Integer, ByVal Cotizacion2 As Integer, ByVal CodUSU As Long, ByVal CodEmpresa As Long, ByVal CONDICION_IVA As Integer, ByVal CONDICION_RENTA As Integer, ByVal cod_comprobante As Long, ByVal ipMaquina As String, ByVal ultimo As Long, ByVal ultingresado As Long, ByVal codsucursal As Long, ByVal codcomprobante As Long, ByVal SucursalTimbrado As String, ByVal CajaTimbrado As String) As Boolean

        'creo la conexcion
        cnn = New SqlClient.SqlConnection
        ' Like InsertarTotal, but the header goes in through one T-SQL batch that also picks a
        ' free receipt number and advances DETPC, and the detail rows have no type code and carry
        ' per-purchase totals plus the header's percentages and amounts. ipMaquina,
        ' SucursalTimbrado, CajaTimbrado, codsucursal and codcomprobante drive the numbering;
        ' NumTipoReten only reaches the audit entry.
        cnn = ser.Abrir()
        'configuro el SqlCommand
        Dim cmd As SqlClient.SqlCommand = cnn.CreateCommand
        'creo la transaccion
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarRetencion")
        'asocio el SqlCommand a la transaccion
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        ' The header gets this key computed here; the batch computes its own @CODIGO as well, but
        ' that value only appears in the final SELECT, which ExecuteNonQuery discards.
        CodRetencion = sentFuncion.Maximo("codReten", "PAGORETENCION") + 1

        MONTO = MONTO.Replace(".", "")
        MONTO = MONTO.Replace(",", ".")
        IMPORTE = IMPORTE.Replace(".", "")
        IMPORTE = IMPORTE.Replace(",", ".")
        IMPORTE1 = IMPORTE1.Replace(".", "")
        IMPORTE1 = IMPORTE1.Replace(",", ".")
        VALORIVA = VALORIVA.Replace(".", "")
        VALORIVA = VALORIVA.Replace(",", ".")
        BASE = BASE.Replace(".", "")
        BASE = BASE.Replace(",", ".")
        ValorRenta2 = ValorRenta2.Replace(".", "")
        ValorRenta2 = ValorRenta2.Replace(",", ".")
        ValorRenta = ValorRenta.Replace(".", "")
        ValorRenta = ValorRenta.Replace(",", ".")


        Dim TCOT2 As String
        Dim TCOT1 As String
        Dim TIMPORTE As String
        Dim TIMPORTER As String
        Dim PORIVA As String
        Dim PORRENTA As String
        Dim TOTALSIVA As String
        Dim TOTALEXENTA As String
        Dim TOTALIVA As String
        Dim TOTALCOMPRA As String
        Dim TMONEDACOMPRA As String
        Try
            sql = ""
            ' Batch trace: @NUMORDEN starts at DETPC.ULTIMO + 1 (1 when ULTIMO is NULL) and is
            ' padded to seven digits behind the two timbrado parts; with "001", "002" and 45 the
            ' number is "0010020000045". If that NUMRETEN already exists for the company and
            ' codcomprobante, @NUMORDEN rises by one and the loop retries; the first free number
            ' is inserted and stored back in ULTIMO. When no DETPC row matches, @NUMORDEN and the
            ' number are NULL and the loop ends at once.
            sql = " DECLARE @CODIGO AS NUMERIC(25), " & vbCrLf & _
            "@CONDICION INTEGER, " & vbCrLf & _
            "@NUMEROCOMPROBANTE VARCHAR(25), " & vbCrLf & _
            "@NUMEROCOMPROBANTE1 AS VARCHAR(25), " & vbCrLf & _
            "@NUMORDEN NUMERIC(18), " & vbCrLf & _
            "@EXISTE NUMERIC(18) " & vbCrLf & _
            "SET @CODIGO = (SELECT ISNULL(MAX(CODRETEN), 0) + 1 FROM PAGORETENCION) " & vbCrLf & _
            "SET @CONDICION = 10 " & _
            " SET @NUMORDEN = (SELECT ISNULL(D.ULTIMO + 1,1) AS ULTIMO FROM DETPC D " & vbCrLf & _
            "WHERE D.CODEMPRESA = " & CodEmpresa & " " & vbCrLf & _
            "AND D.CODSUCURSAL = " & codsucursal & " " & vbCrLf & _
            "AND D.IP = @IP " & vbCrLf & _
            "AND D.CODCOMPROBANTE = " & codcomprobante & ") " & _
            " " & vbCrLf & _
            " WHILE @CONDICION = 10 " & vbCrLf & _
            "	BEGIN " & vbCrLf & _
            "       SET @NUMEROCOMPROBANTE1 = @SUCURSALTIMBRADO + @CAJATIMBRADO + RTRIM(REPLICATE('0',7-LEN(@NUMORDEN))) + CAST(@NUMORDEN AS VARCHAR(7)) " & vbCrLf & _
            "		SELECT @EXISTE=ISNULL(MAX(CODRETEN),0) FROM PAGORETENCION " & vbCrLf & _
            "       WHERE NUMRETEN = @NUMEROCOMPROBANTE1 AND CODEMPRESA = " & CodEmpresa & "  " & vbCrLf & _
            "       AND CODCOMPROBANTE =  " & codcomprobante & " " & vbCrLf & _
            "		IF @EXISTE = 0 " & vbCrLf & _
            "			BEGIN " & vbCrLf & _
            "				SET @NUMEROCOMPROBANTE = @NUMEROCOMPROBANTE1 " & vbCrLf & _
            "				SET @CONDICION=20 " & vbCrLf & _
            "			END " & vbCrLf & _
            "		ELSE " & vbCrLf & _
            "			BEGIN " & vbCrLf & _
            "				SET @NUMORDEN=@NUMORDEN + 1 " & vbCrLf & _
            "			END " & vbCrLf & _
            "		END " & vbCrLf & _
            "INSERT INTO PAGORETENCION (CODRETEN,CODUSUARIO,CODEMPRESA,CODSUCURSAL," & vbCrLf & _
            " NUMRETEN,FECHA,CONCEPTO,VALORRENTA,VALORRENTA2,VALORIVA,MONTO,BASE,IMPORTE,RESPONSABLE, " & vbCrLf & _
            " RUCCI,FecGra,CODMONEDA,CODPROVEEDOR,COTIZACION1,COTIZACION2 , CODCOMPROBANTE ) " & vbCrLf & _
            "VALUES ( " & CodRetencion & ", " & CodUSU & ", " & CodEmpresa & ", " & _
            SucCodigo & "," & vbCrLf & _
            " @NUMEROCOMPROBANTE1 , '" & FECHA & "', @CONCEPTO," & Numero(ValorRenta) & "," & Numero(ValorRenta2) & "," & vbCrLf & _
            " " & Numero(VALORIVA) & "," & Numero(MONTO) & "," & Numero(BASE) & "," & Numero(IMPORTE) & ",@RESPONSABLE,@RUCCI, GETDATE(), " & vbCrLf & _
            " " & Moneda & "," & PROVEEDOR & ",'" & Cotizacion1 & "' ,'" & Cotizacion2 & " ', " & cod_comprobante & "  )" & vbCrLf & _
            " UPDATE DETPC SET ULTIMO =  @NUMORDEN " & vbCrLf & _
            "WHERE IP = @IP AND CODEMPRESA = " & CodEmpresa & "  " & vbCrLf & _
            "AND CODSUCURSAL = " & codsucursal & " AND CODCOMPROBANTE = " & codcomprobante & " " & vbCrLf & _
            "SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE1 AS NUMERO "
            ' The uniqueness check and the DETPC update use codcomprobante, while the header
            ' stores cod_comprobante; they are separate parameters, and the numbering series
            ' follows codcomprobante only.
            cmd.CommandText = sql
            AgregarParametro(cmd, "@IP", ipMaquina)
            AgregarParametro(cmd, "@SUCURSALTIMBRADO", SucursalTimbrado)
            AgregarParametro(cmd, "@CAJATIMBRADO", CajaTimbrado)
            AgregarParametro(cmd, "@CONCEPTO", CONCEPTO)
            AgregarParametro(cmd, "@RESPONSABLE", Responsable)
            AgregarParametro(cmd, "@RUCCI", RUCCI)
            ' One ExecuteNonQuery runs the whole batch, loop, insert and DETPC update included,
            ' and drops the rows of the closing SELECT.
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            ' Type rows as in InsertarTotal; the detail rows below do not reference them, since
            ' their CODTIPORETEN is NULL.
            If CONDICION_IVA = 1 Then
                sql = ""
                sql = "INSERT INTO PAGOTIPORETEN (CODRETEN,CODUSUARIO,CODEMPRESA,CODTIPORETEN,IMPORTE,PORCENTAJE, FECGRA) VALUES ( " & _
                    CodRetencion & ", " & CodUSU & ", " & CodEmpresa & ", " & TIPORETEN & " , " & Numero(IMPORTE) & ", " & PORCENTAJE & ", GETDATE())"
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End If
            If CONDICION_RENTA = 1 Then
                sql = ""
                sql = "INSERT INTO PAGOTIPORETEN (CODRETEN,CODUSUARIO,CODEMPRESA,CODTIPORETEN,IMPORTE,PORCENTAJE, FecGra) VALUES ( " & _
                    CodRetencion & ", " & CodUSU & ", " & CodEmpresa & ", " & TIPORETEN1 & " , " & Numero(IMPORTE1) & ", " & PORCENTAJE1 & ", GETDATE())"
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End If
            ' Zero-based pass over DTCOMPRAS; each row needs COT1COMPRA, COT2COMPRA, TOTALCOMPRA,
            ' TotalSinIva, IMPORTEEXENTA, TotalIva, TOTALMONEDACOMPRA, CODCOMPRA, CODMONEDACOMPRA
            ' and CUOTA, and a DBNull in any of them throws and rolls the insert back.
            For J = 0 To DTCOMPRAS.Rows.Count - 1
                TCOT1 = DTCOMPRAS.Rows(J).Item("COT1COMPRA")
                TCOT1 = TCOT1.Replace(".", "")
                TCOT1 = TCOT1.Replace(",", ".")
                TCOT2 = DTCOMPRAS.Rows(J).Item("COT2COMPRA")
                TCOT2 = TCOT2.Replace(".", "")
                TCOT2 = TCOT2.Replace(",", ".")
                TOTALCOMPRA = DTCOMPRAS.Rows(J).Item("TOTALCOMPRA")
                TOTALCOMPRA = TOTALCOMPRA.Replace(".", "")
                TOTALCOMPRA = TOTALCOMPRA.Replace(",", ".")
                ' Header-level values are copied into every detail row: PORIVA and PORRENTA get
                ' the Decimal percentages converted to text, TIMPORTE and TIMPORTER the normalised
                ' IVA and renta totals.
                PORIVA = PORCENTAJE
                TIMPORTE = IMPORTE
                PORRENTA = PORCENTAJE1
                TIMPORTER = IMPORTE1
                TOTALSIVA = DTCOMPRAS.Rows(J).Item("TotalSinIva")
                TOTALSIVA = TOTALSIVA.Replace(".", "")
                TOTALSIVA = TOTALSIVA.Replace(",", ".")
                TOTALEXENTA = DTCOMPRAS.Rows(J).Item("IMPORTEEXENTA")
                TOTALEXENTA = TOTALEXENTA.Replace(".", "")
                TOTALEXENTA = TOTALEXENTA.Replace(",", ".")
                TOTALIVA = DTCOMPRAS.Rows(J).Item("TotalIva")
                TOTALIVA = TOTALIVA.Replace(".", "")
                TOTALIVA = TOTALIVA.Replace(",", ".")

                TMONEDACOMPRA = DTCOMPRAS.Rows(J).Item("TOTALMONEDACOMPRA")
                TMONEDACOMPRA = TMONEDACOMPRA.Replace(".", "")
                TMONEDACOMPRA = TMONEDACOMPRA.Replace(",", ".")
                ' Rates stored here are each row's own purchase rates, unlike InsertarTotal, which
                ' uses the last row's; TOTALSIVA, TOTALIVA, TOTALEXENTA and TOTALCOMPRA fill
                ' GRAVADAMR, IVAMR, EXENTAMR and TOTALMR in that order.
                sql = " INSERT INTO PAGORETENFACTURA (CODRETEN, CODTIPORETEN, CODCOMPRA, IMPMONEDACOMPRA, " & vbCrLf & _
                        " CODMONEDA, COTIZACION1, COTIZACION2, PORCENTAJEIVA, IMPORTEIVA, PORCENTAJERENTA, IMPORTERENTA, " & vbCrLf & _
                        " GRAVADAMR, IVAMR, EXENTAMR, TOTALMR, CUOTA)  " & vbCrLf & _
                        " VALUES(" & CodRetencion & ", NULL, " & Numero(DTCOMPRAS.Rows(J).Item("CODCOMPRA")) & ", " & Numero(TMONEDACOMPRA) & ", " & vbCrLf & _
                        " " & Numero(DTCOMPRAS.Rows(J).Item("CODMONEDACOMPRA")) & ", " & Numero(TCOT1) & ", " & Numero(TCOT2) & ", " & vbCrLf & _
                        " " & PORIVA & ", " & Numero(TIMPORTE) & ", " & PORRENTA & ", " & Numero(TIMPORTER) & ", " & vbCrLf & _
                        " " & Numero(TOTALSIVA) & "," & Numero(TOTALIVA) & ", " & Numero(TOTALEXENTA) & ", " & Numero(TOTALCOMPRA) & ", " & Numero(DTCOMPRAS.Rows(J).Item("CUOTA")) & " ) "
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            Next
            'inserto el nuevo movimiento
            auditoria.InsertarMovimiento("Retencion", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, CodEmpresa), " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", PROVEEDOR, CodEmpresa), NumTipoReten, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Moneda, CodEmpresa), Cotizacion1, Cotizacion2, FECHA, FECHA, "", IMPORTE, DTCOMPRAS.Rows.Count, 1, 0, 0, CodUSU, CodEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("InsertarRetencion")
                Return False
            Catch exm As SqlClient.SqlException
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
                Return False
            End Try
        Finally
            'cierro la conexion
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

    'agrega un parametro de texto al comando
    Private Sub AgregarParametro(ByVal comando As SqlClient.SqlCommand, ByVal nombre As String, ByVal valor As String)
        ' AddWithValue with a String creates an NVarChar parameter typed from the value; Nothing
        ' is replaced by an empty string because a parameter whose Value is null counts as not
        ' supplied and the command fails.
        comando.Parameters.AddWithValue(nombre, If(valor, ""))
    End Sub

    'devuelve el literal numerico de un valor con punto decimal
    Private Function Numero(ByVal valor As Object) As String
        ' Produces the literal that each concatenated number goes through. Strings are parsed with
        ' NumberStyles.Float under the invariant culture, which accepts surrounding spaces, a
        ' sign, one dot and an exponent but no thousands separators: "1234.50" gives "1234.50",
        ' "1E3" gives "1000", and "1.234,50" or "" throw FormatException. Other values go through
        ' Convert.ToDecimal, where DBNull throws InvalidCastException. The output holds only
        ' digits, a minus sign and a dot.
        Dim cultura As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InvariantCulture
        If TypeOf valor Is String Then
            Return Decimal.Parse(CStr(valor), System.Globalization.NumberStyles.Float, cultura).ToString(cultura)
        End If
        Return Convert.ToDecimal(valor, cultura).ToString(cultura)
    End Function

    'devuelve una lista de numeros separados por coma
    Private Function ListaNumeros(ByVal valor As String) As String
        ' Splits on commas and rewrites each item through Numero, so " 12, 15 " becomes "12,15".
        ' An empty item, as in "12,,15" or a trailing comma, and any non-numeric item throw
        ' FormatException, so drrRetencion never sends a malformed IN list to the server.
        Dim partes() As String = valor.Split(","c)
        For k As Integer = 0 To partes.Length - 1
            partes(k) = Numero(partes(k))
        Next
        Return String.Join(",", partes)
    End Function

End Class
