' Covers negative stock at one branch by recording transfers into it from another branch, one
' transfer per day over a date range. The stock-tracked products of a merchandise account that
' exist at the destination are loaded once. Then, for each day, CalcularStockDesdeFecha is asked
' for every product's stock there, and the shortfall is kept where that stock is negative. Each
' shortfall gets its own transaction, which writes a detail line and moves the quantity from
' origin to destination in PRODUCTOSUCURSAL. The first shortfall of the day also creates the
' TRANFERENCIA header that later lines of that day reuse.
Imports Funcion.Funcion
Imports System.Data.SqlClient
Imports System.Data
Partial Public Class Funcion

#Region "TRANSFERENCIAS ENTRE SUCURSALES (INVENTARIO INICIAL)"
    ''' <summary>
    ''' Returns True once every day in the range has been processed, and False after showing an
    ''' exception in a message box. Days and products handled before the error keep their committed
    ''' rows. Both dates must parse with CDate. If hastaFecha is before desdeFecha, the day count is
    ''' negative and no day runs.
    ''' </summary>
    Public Function InsertarTransferenciasPorNegativos(ByVal codSucursalPertenece As Long, ByVal SucursalOrigen As Long, ByVal SucursalDestino As Long, ByVal TipoComprobante As Long, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal CodMoneda As Long, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, ByVal CodEmpresa As Long, ByVal CodUsuario As Long, ByVal ip As String, ByVal CODPOLLITO As Long, ByVal CODPOLLO As Long, ByVal cuentaMercaderia As Long) As Boolean
        Dim i As Integer
        Dim cantidad, numComprobante As String
        Dim codigoTransferencias As Long
        Dim existeCantidad As Integer
        Dim trans As SqlTransaction
        ' Holds one row per candidate product, with a CANTIDAD column used as that day's
        ' shortfall. The query fills CANTIDAD with 0.00000, so every row starts at zero.
        Dim dtProductos = New DataTable("PRODUCTOS")
        Dim diasEntreFechas, j, k As Integer
        Dim Fecha As Date
        Dim stock As Decimal

        Try
            sql = ""
            ' Candidates are products with stock tracking on, in the given merchandise account,
            ' that already have a PRODUCTOSUCURSAL row at the destination branch. Ordering by
            ' barcode fixes the order, and so the line numbers, of the detail lines.
            sql = " SELECT P.CODPRODUCTO AS CODPRODUCTO, 0.00000 AS CANTIDAD " & vbNewLine & _
                  "" & vbNewLine & _
                  "       FROM PRODUCTOS P INNER JOIN PRODUCTOSUCURSAL PS ON PS.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine & _
                  "" & vbNewLine & _
                  "       WHERE P.ACTUALIZARSTOCK = 1  " & vbNewLine & _
                  "       AND P.CUENTAMERCADERIA = " & cuentaMercaderia & " " & vbNewLine & _
                  "" & vbNewLine & _
                  "       AND PS.CODSUCURSAL = " & SucursalDestino & vbNewLine & _
                  "" & vbNewLine & _
                  "       ORDER BY P.CODIGOBARRA "

            ser.Abrir(cnn)
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtProductos)
            ser.Cerrar(cnn)

            ' Days is the whole-day gap. With hastaFecha two days after desdeFecha it is 2, and
            ' the loop below runs for k = 0, 1, 2, covering both ends of the range.
            diasEntreFechas = CDate(hastaFecha).Subtract(CDate(desdeFecha)).Days
            Fecha = CDate(desdeFecha)

            For k = 0 To diasEntreFechas
                'RECORRE CADA DIA DESDE FECHA A HASTA FECHA

                For j = 0 To dtProductos.Rows.Count - 1
                    'RECORRE LA GRILLA CON PRODUCTOS
                    stock = CalcularStockDesdeFecha(dtProductos.Rows(j)("CODPRODUCTO"), "", Fecha.ToShortDateString, CodEmpresa, CODPOLLITO, CODPOLLO, SucursalDestino)
                    ' Only negative stock is recorded, and it is stored as a positive quantity: a
                    ' stock of -3.5 stores 3.5. Zero or positive stock leaves the row at the 0 set
                    ' by the previous reset.
                    If stock < 0 Then
                        dtProductos.Rows(j)("CANTIDAD") = stock * -1
                    End If
                Next
                ' Counts the detail lines written this day. A value of 0 means no header exists
                ' yet for the day. After each increment, the count becomes the LINEANUMERO of that
                ' line.
                existeCantidad = 0
                For i = 0 To dtProductos.Rows.Count - 1
                    ' Only rows with a shortfall produce a header, a detail line and a stock
                    ' movement, so a day with no negative stock writes nothing.
                    If dtProductos.Rows(i)("CANTIDAD") > 0 Then

                        'PRIMERO SE INSERTA LA CABECERA, SOLO UNA VEZ, TANTOS DETALLES COMO CANTIDAD SE ENCUENTREN EN AL OTRA SUCURSAL

                        ser.Abrir(cnn)
                        ' Each product gets its own transaction. The header therefore commits
                        ' together with the first detail line, while later lines of the same day
                        ' commit one by one.
                        trans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "InsertTransferencias")
                        cmd.Connection = cnn
                        cmd.Transaction = trans

                        If existeCantidad = 0 Then
                            sql = ""
                            ' The batch takes the next CODTRANSFERENCIA as the table maximum plus
                            ' one. The document number starts after the highest one of this
                            ' company under comprobante 42 and steps up until no header with that
                            ' number and TipoComprobante exists. @CONDICION 10 keeps the loop
                            ' running and 20 ends it. The new code and number come back in a
                            ' single row.
                            sql = "DECLARE @EXISTE INTEGER, " & vbNewLine & _
                                   "@CONDICION INTEGER, " & vbNewLine & _
                                   "@NUMEROCOMPROBANTE INTEGER, " & vbNewLine & _
                                   "@NUMORDEN INTEGER, " & vbNewLine & _
                                   "@CODIGO AS NUMERIC(18) " & vbNewLine & _
                                   "SET @CODIGO = (SELECT ISNULL(MAX(CODTRANSFERENCIA), 0) + 1 FROM TRANFERENCIA) " & vbNewLine & _
                                   "SET @CONDICION = 10 " & vbNewLine & _
                                   "SET @NUMORDEN = (SELECT ISNULL(MAX(NUMTRANSFERENCIA) + 1 ,1) FROM TRANFERENCIA WHERE CODEMPRESA =  " & CodEmpresa & " And CODCOMPROBANTE = 42 )" & vbNewLine & _
                                   "/*(SELECT ISNULL(D.ULTIMO+1,1) AS ULTIMO FROM DETPC D " & vbNewLine & _
                                   "WHERE D.CODEMPRESA = " & CodEmpresa & " " & vbNewLine & _
                                   "AND D.CODSUCURSAL = " & codSucursalPertenece & " " & vbNewLine & _
                                   "AND D.IP = @IP " & vbNewLine & _
                                   "AND D.CODCOMPROBANTE = " & TipoComprobante & ")*/ " & vbNewLine & _
                                   "WHILE @CONDICION = 10 " & vbNewLine & _
                                   "	BEGIN " & vbNewLine & _
                                   "		SELECT @EXISTE=ISNULL(MAX(CODTRANSFERENCIA),0) FROM TRANFERENCIA " & vbNewLine & _
                                   "       WHERE NUMTRANSFERENCIA = @NUMORDEN AND CODCOMPROBANTE = " & TipoComprobante & " " & vbNewLine & _
                                   "		IF @EXISTE = 0 " & vbNewLine & _
                                   "			BEGIN " & vbNewLine & _
                                   "				SET @NUMEROCOMPROBANTE = @NUMORDEN " & vbNewLine & _
                                   "				SET @CONDICION=20 " & vbNewLine & _
                                   "			END " & vbNewLine & _
                                   "		ELSE " & vbNewLine & _
                                   "			BEGIN " & vbNewLine & _
                                   "				SET @NUMORDEN=@NUMORDEN + 1 " & vbNewLine & _
                                   "			END " & vbNewLine & _
                                   "		END " & vbNewLine & _
                                   "INSERT INTO TRANFERENCIA(CODTRANSFERENCIA, CODUSUARIO, CODEMPRESA, CODSUCURSAL, " & vbNewLine & _
                                   "NUMTRANSFERENCIA, FECHATRANSFERENCIA, SUCURSALDESTINO,COTIZACION1,COTIZACION2, " & vbNewLine & _
                                   "FECGRA,CODCOMPROBANTE,CODMONEDA) " & vbNewLine & _
                                   "VALUES (@CODIGO," & CodUsuario & ", " & CodEmpresa & ", " & vbNewLine & _
                                   SucursalOrigen & ", @NUMEROCOMPROBANTE, '" & Fecha & "', " & vbNewLine & _
                                   SucursalDestino & ", @COTIZACION1, @COTIZACION2,GETDATE(), " & vbNewLine & _
                                   TipoComprobante & ", " & CodMoneda & ") " & vbNewLine & _
                                   "SELECT @CODIGO AS CODTRANSFERENCIAS, @NUMEROCOMPROBANTE AS NUMERO "
                            cmd.CommandText = sql
                            ' Parameters are cleared before and after this batch, so no values
                            ' from another command carry into it, nor into the detail batch, which
                            ' uses none.
                            cmd.Parameters.Clear()
                            cmd.Parameters.AddWithValue("@IP", If(ip, ""))
                            cmd.Parameters.AddWithValue("@COTIZACION1", If(Cotizacion1, ""))
                            cmd.Parameters.AddWithValue("@COTIZACION2", If(Cotizacion2, ""))
                            dr = cmd.ExecuteReader
                            ' The code read here stays in codigoTransferencias for every detail
                            ' line of the same day, until the next day writes a new header.
                            While dr.Read
                                codigoTransferencias = dr("CODTRANSFERENCIAS")
                                numComprobante = dr("NUMERO")
                            End While
                            dr.Close()
                            cmd.Parameters.Clear()

                        End If

                        existeCantidad = existeCantidad + 1

                        ' Writes the shortfall as a SQL numeric literal, with a dot as decimal
                        ' separator whatever the culture, so 3.5 becomes "3.5".
                        cantidad = CDec(dtProductos.Rows(i)("CANTIDAD")).ToString(System.Globalization.CultureInfo.InvariantCulture)

                        ' Inserts the detail with the shortfall as both gross and transferred
                        ' quantity and with zero costs. It then takes the quantity from the origin
                        ' branch and adds it to the destination. A branch without a
                        ' PRODUCTOSUCURSAL row gets one created with the signed quantity, so the
                        ' origin can go negative. With a shortfall of 3.5, the origin row drops by
                        ' 3.5 and the destination row rises by 3.5.
                        sql = " DECLARE @CODPRODUCTO NUMERIC(18) " & vbNewLine & _
                               "       DECLARE @CODSUCURSAL NUMERIC(18) " & vbNewLine & _
                               "       DECLARE @FECHA VARCHAR(10) " & vbNewLine & _
                               "       DECLARE @CANTIDAD NUMERIC(18,5) " & vbNewLine & _
                               "       " & vbNewLine & _
                               "       INSERT INTO TRANSFERENCIASDETALLE(CODTRANSFERENCIA, CODPRODUCTO, " & vbNewLine & _
                               "       CANTIDADBRUTA, CANTIDADMINIMA, CANTIDADTRANFERENCIA, CANTIDADENVASE, " & vbNewLine & _
                               "       COSTOPROMEDIO, COSTOULTIMO, LINEANUMERO) " & vbNewLine & _
                               "       VALUES (" & codigoTransferencias & ", " & dtProductos.Rows(i)("CODPRODUCTO") & ", " & vbNewLine & _
                               "       " & cantidad & ", " & 0 & ", " & cantidad & ", " & 0 & ", " & vbNewLine & _
                               "       " & 0 & ", " & 0 & ", " & existeCantidad & ") " & vbNewLine & _
                               "       " & vbNewLine & _
                               "       SET @CODPRODUCTO = " & dtProductos.Rows(i)("CODPRODUCTO") & " " & vbNewLine & _
                               "       SET @CODSUCURSAL = " & SucursalOrigen & " " & vbNewLine & _
                               "       SET @FECHA = '" & Fecha.ToShortDateString & "'" & vbNewLine & _
                               "       SET @CANTIDAD  = " & cantidad & " " & vbNewLine & _
                               "       " & vbNewLine & _
                               "       IF EXISTS(SELECT CODPRODUCTO " & vbNewLine & _
                               "       FROM PRODUCTOSUCURSAL " & vbNewLine & _
                               "       WHERE CODPRODUCTO = @CODPRODUCTO AND CODSUCURSAL = @CODSUCURSAL) " & vbNewLine & _
                               "       BEGIN " & vbNewLine & _
                               "	        UPDATE PRODUCTOSUCURSAL SET CANTIDAD = CANTIDAD - @CANTIDAD " & vbNewLine & _
                               "	        WHERE CODPRODUCTO = @CODPRODUCTO AND CODSUCURSAL = @CODSUCURSAL " & vbNewLine & _
                               "       END " & vbNewLine & _
                               "       ELSE " & vbNewLine & _
                               "       BEGIN " & vbNewLine & _
                               "	        INSERT INTO PRODUCTOSUCURSAL(CODPRODUCTO,CODSUCURSAL,CANTIDAD,STOCKINICIAL, " & vbNewLine & _
                               "           ULTIMOINVENTARIO,UBICACION,FECGRA,COSTOPPALCIERRE,CANTIDADLIMITE) " & vbNewLine & _
                               "	        VALUES(@CODPRODUCTO,@CODSUCURSAL,- @CANTIDAD,0,@FECHA,NULL,GETDATE(),0,NULL)  " & vbNewLine & _
                               "       END " & vbNewLine & _
                               "       " & vbNewLine & _
                               "       SET @CODPRODUCTO = " & dtProductos.Rows(i)("CODPRODUCTO") & " " & vbNewLine & _
                               "       SET @CODSUCURSAL = " & SucursalDestino & " " & vbNewLine & _
                               "       SET @FECHA = '" & Fecha.ToShortDateString & "'" & vbNewLine & _
                               "       SET @CANTIDAD  = " & cantidad & " " & vbNewLine & _
                               "       IF EXISTS(SELECT CODPRODUCTO " & vbNewLine & _
                               "       FROM PRODUCTOSUCURSAL " & vbNewLine & _
                               "       WHERE CODPRODUCTO = @CODPRODUCTO AND CODSUCURSAL = @CODSUCURSAL) " & vbNewLine & _
                               "       BEGIN " & vbNewLine & _
                               "	        UPDATE PRODUCTOSUCURSAL SET CANTIDAD = CANTIDAD + @CANTIDAD " & vbNewLine & _
                               "	        WHERE CODPRODUCTO = @CODPRODUCTO AND CODSUCURSAL = @CODSUCURSAL " & vbNewLine & _
                               "       END " & vbNewLine & _
                               "       ELSE " & vbNewLine & _
                               "       BEGIN " & vbNewLine & _
                               "	        INSERT INTO PRODUCTOSUCURSAL(CODPRODUCTO,CODSUCURSAL,CANTIDAD,STOCKINICIAL, " & vbNewLine & _
                               "           ULTIMOINVENTARIO,UBICACION,FECGRA,COSTOPPALCIERRE,CANTIDADLIMITE) " & vbNewLine & _
                               "	        VALUES(@CODPRODUCTO,@CODSUCURSAL,@CANTIDAD,0,@FECHA,NULL,GETDATE(),0,NULL)  " & vbNewLine & _
                               "       END "
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        trans.Commit()
                        ser.Cerrar(cnn)
                    End If

                    ' Runs for every row, shortfall or not, so the next day's check starts from
                    ' zero and does not repeat today's quantities.
                    dtProductos.Rows(i)("CANTIDAD") = 0

                Next

                ' Advances the working date. Both the stock query and the header date for the next
                ' pass use this value.
                Fecha = Fecha.AddDays(1)

            Next
            Return True
        Catch ex As Exception
            ' Any error ends the whole range: remaining products and days are not processed. Rows
            ' already committed for earlier products stay committed.
            MsgBox(ex.ToString)
            Return False
        Finally
            ' Runs on every exit path, including after an exception that stops a day midway.
            ser.Cerrar(cnn)
        End Try
    End Function
#End Region

End Class
