' Builds the JSON text for one retention code by reading SQL Server tables, and also runs ad-hoc
' statements and loads a delimited retention file into a table. ObtenerStringTesaka first gets one
' summary row from DSTesaka. It then counts the purchase's instalments and builds the retencion,
' informado, transaccion and atributos objects. Last, it runs a per-VAT-rate detail query, or an
' expense-based fallback, and puts the resulting detalle array in front. DSTesaka and
' ExecuteNonQuery assign the class members ser, cnn, cmd, da and sql instead of locals, so each
' call replaces what an earlier one left there.
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class Funcion



    ''' <summary>
    ''' Returns the JSON text for the retention, or "DIF" when the retention's purchases have more
    ''' than one invoice number. If an exception is raised, it shows the exception and returns 0,
    ''' which the language converts to the string "0".
    ''' </summary>
    Public Function ObtenerStringTesaka(ByVal _codretencion As Integer) As String

        Dim _cuota As String = ""
        Dim _clienteString As String = ""
        Dim _string As String = ""
        Dim linea As String = ""
        Dim COTIZ As Long = 0
        Dim connes As SqlConnection = Nothing

        Dim cnn As New SqlConnection

        cnn = ser.Abrir

        Dim cmd = cnn.CreateCommand

        cmd.Connection = cnn

        Try

            Dim ds As DataTable = DSTesaka(_codretencion)

            ' DSTesaka makes one row per distinct first 13 characters of NUMCOMPRA, so two or more
            ' rows mean the retention covers different invoice numbers. With zero rows the loop
            ' below does not run and _string is returned with the value it started with.
            If ds.Rows.Count > 1 Then

                Return "DIF"

            End If
            For Each dr As DataRow In ds.Rows

                ' The number of FACTURAPAGAR rows for this purchase is put into the JSON without
                ' quotes as "cuotas". For example, three rows give "cuotas":3.
                _cuota = ExecuteScalar("select count(CODCOMPRA) as Coutas from FACTURAPAGAR where CODCOMPRA = " & Trim(dr("codcompra")) & " ")

                Dim _i As Integer
                Dim _RucL As String = dr("ruc")
                Dim _dv As String
                ' Splits the RUC at the first hyphen found from index 1 on, keeping only one
                ' character after it as the check digit. For example, "80012345-6" gives _RucL
                ' "80012345" and _dv "6".
                For _i = 1 To _RucL.Length - 1
                    If _RucL.Substring(_i, 1) = "-" Then
                        _dv = _RucL.Substring(_i + 1, 1)
                        _RucL = _RucL.Substring(0, _i)
                        Exit For
                    End If
                Next


                ' Each tax block is marked true only when its percentage is positive. When it is
                ' not, its concept text is blanked so the JSON carries an empty concept next to
                ' false.
                Dim _rentapor As String = "false"
                Dim _ivapor As String = "false"
                Dim _conceptor As String = " Impuesto a la renta de Caracter Personal"
                Dim _conceptoi As String = "IVA.1"
                Dim _iva5 As Integer
                ' Val reads the leading number of the column, so a blank or non-numeric value
                ' gives 0 and is treated as no IVA retention.
                _iva5 = Val(dr("ivaporcentaje5"))

                If _iva5 > 0 Then
                    _ivapor = "true"
                Else
                    _ivapor = "false"
                    _conceptoi = ""
                End If

                Dim _rentaporc As Integer
                _rentaporc = Val(dr("rentaporcentaje"))

                If _rentaporc > 0 Then
                    _rentapor = "true"
                Else
                    _rentapor = "false"
                    _conceptor = ""
                End If

                ' Writes into the in-memory DataRow, so the currency test on the next branch sees
                ' "PYG" for currency code 1 even when TIPOFACTURAELECTRONICA held something else.
                If dr("codmonedareten") = 1 Then 'Guarani
                    dr("monedaretencion") = "PYG"
                End If

                ' DSTesaka fills ivaporcentaje5 and ivaporcentaje10 from the same PORCENTAJEIVA
                ' column, so the two are equal before this remap.
                Dim _ivaporc10 As String = dr("ivaporcentaje10")

                ' Only the exact trimmed text "10" becomes 30. Every other value, for example "5"
                ' or "0", is emitted unchanged.
                If _ivaporc10.Trim = "10" Then

                    _ivaporc10 = "30"

                End If

                _string = _string + " ""retencion"":"

                ' The guaraní object has no tipoCambio. The other branch adds tipoCambio from the
                ' COTIZ column, which is taken as cast to numeric.
                If dr("monedaretencion") = "PYG" Then

                    _string = _string + "{""fecha"":""" & dr("fecharetencion") & """,""moneda"":""" & dr("monedaretencion") & """,""retencionRenta"":" & _rentapor & ",""conceptoRenta"":""" & _conceptor & """,""retencionIva"":" & _ivapor & ",""conceptoIva"":""" & _conceptoi & """,""rentaPorcentaje"":" & dr("rentaporcentaje") & ",""rentaCabezasBase"":0,""rentaCabezasCantidad"":0,""rentaToneladasBase"":0,""rentaToneladasCantidad"":0,""ivaPorcentaje5"":" & dr("ivaporcentaje5") & ",""ivaPorcentaje10"":" & _ivaporc10.Trim & "},"

                Else

                    _string = _string + "{""fecha"":""" & dr("fecharetencion") & """,""moneda"":""" & dr("monedaretencion") & """,""tipoCambio"": " & dr("cotiz") & ",""retencionRenta"":" & _rentapor & ",""conceptoRenta"":""" & _conceptor & """,""retencionIva"":" & _ivapor & ",""conceptoIva"":""" & _conceptoi & """,""rentaPorcentaje"":" & dr("rentaporcentaje") & ",""rentaCabezasBase"":0,""rentaCabezasCantidad"":0,""rentaToneladasBase"":0,""rentaToneladasCantidad"":0,""ivaPorcentaje5"":" & dr("ivaporcentaje5") & ",""ivaPorcentaje10"":" & _ivaporc10.Trim & "},"

                End If

                _string = _string + " ""informado"":"

                ' Double quotes in the supplier name and address are swapped for apostrophes so
                ' they cannot end the JSON string early. All other contact fields are sent empty.
                _string = _string + "  {""situacion"":""CONTRIBUYENTE""," +
                """ruc"":""" + _RucL + """,""dv"":""" + _dv + """," +
                                """tipoIdentificacion"":""""," +
                                """identificacion"":""""," +
                                """nombre"":""" + dr("proveedor").ToString().Replace("""", "'") + """," +
                                """domicilio"":""" + dr("domicilio").ToString().Replace("""", "'") + """," +
                                """direccion"":""""," +
                                """correoElectronico"":""""," +
                                """pais"":""""," +
                                """telefono"":""""" +
                                "},"

                _string = _string + " ""transaccion"":"

                ' condicion is CONTADO or CREDITO according to MODALIDADPAGO. nrocomprobante is
                ' already hyphenated by DSTesaka, and tipoComprobante is always 1.
                _string = _string + "{""condicionCompra"":""" & dr("condicion") & """,""cuotas"":" & _cuota & ", " +
                                        """tipoComprobante"":1, " +
                                        """numeroComprobanteVenta"":""" & dr("nrocomprobante") &
                                        """,""fecha"":""" + dr("fechacomprobante") +
                                        """,""numeroTimbrado"":""" + dr("nrotimbrado") &
                                        """" + "},"

                _string = _string + " ""atributos"":"
                ' Both creation stamps use the local clock when the text is built, not any date
                ' stored in the database.
                _string = _string + "{""fechaCreacion"":""" + Date.Now.ToString("yyyy-MM-dd") + """" + ","
                _string = _string + """fechaHoraCreacion"":""" + Date.Now.ToString("yyyy-MM-dd hh:mm:ss") + """" + "}"

                _string = _string + "}]"
                _string = _string + vbCrLf

                _clienteString = "[{"
                _clienteString = _clienteString + """detalle"":["

                connes = New SqlClient.SqlConnection

                connes = ser.Abrir

                Dim sql As String

                sql = ""

                sql = ""
                ' Gives one row per VAT rate and company for the purchases of the retention's
                ' highest instalment (CUOTA). TOTALCOMPRAMENOSDEVOLUCION is the gross
                ' quantity×cost minus returns. It first uses returns linked directly to the
                ' purchase at the same rate. If there are none, it uses unlinked returns of the
                ' same supplier reached through applied payments, capped at the applied amount.
                ' For example, returns of 20000 against an applied 15000 subtract 15000. Only when
                ' both are zero does it subtract credit-note returns, which are not filtered by
                ' rate.
                sql = " select MAX(pr.CODRETEN) AS CODRETEN, MAX(c.CODCOMPRA) AS CODCOMPRA, 1 as CANTIDAD, isnull(cast(cd.IVA as numeric), 0) as TASA, " & vbCr &
                      " SUM(isnull(cast(cd.CANTIDADCOMPRA as numeric), 1) * isnull(cast(cd.COSTOBRUTO as numeric), 1)) as PRECIO, " & vbCrLf &
                      " MAX('COMPRAS AL ' + CAST(CAST(CD.IVA AS NUMERIC) AS VARCHAR)) as DESCRIPCION,  " & vbCrLf &
                      " SUM(isnull(cd.CANTIDADCOMPRA, 1) * isnull(cd.COSTOBRUTO, 1)) " & vbCrLf &
                      " - " & vbCrLf &
                      " CASE WHEN " & vbCrLf &
                      "  ISNULL(ISNULL((SELECT SUM(isnull(DCD.CANTIDADDEVUELTA, 1) * isnull(dCD.COSTOBRUTO , 1)) FROM DEVOLUCIONCOMPRA DC " & vbCrLf &
                      "  INNER JOIN DEVOLUCIONCOMPRADETALLE DCD ON DCD.CODDEVOLUCION = DC.CODDEVOLUCION    " & vbCrLf &
                      "  WHERE DC.CODCOMPRA = MAX(C.CODCOMPRA) AND DCD.IVA = MAX(CD.IVA) ), " & vbCrLf &
                      "  (SELECT SUM(isnull(DCD.CANTIDADDEVUELTA, 1) * isnull(dCD.COSTOBRUTO, 1))  /* SUM(DISTINCT FPA.IMPORTE)*/  " & vbCrLf &
                      "   FROM FACTURAPAGOAFECTADA FPA INNER JOIN RALTETIX P ON P.CODRALTETIX = FPA.CODRALTETIX  " & vbCrLf &
                      "   INNER JOIN DEVOLUCIONCOMPRA DC ON DC.NUMDEVOLUCION = P.NUMCOMPROBANTE " & vbCrLf &
                      "   INNER JOIN DEVOLUCIONCOMPRADETALLE DCD ON DCD.CODDEVOLUCION =DC.CODDEVOLUCION  " & vbCrLf &
                      "   WHERE FPA.CODCOMPRA = MAX(C.CODCOMPRA) AND dc.CODCOMPRA is null AND DC.CODPROVEEDOR = P.CODPROVEEDOR AND DCD.IVA = MAX(CD.IVA))), 0) <> 0 " & vbCrLf &
                      " THEN " & vbCrLf &
                      "      ISNULL(ISNULL((SELECT SUM(isnull(DCD.CANTIDADDEVUELTA, 1) * isnull(dCD.COSTOBRUTO , 1)) FROM DEVOLUCIONCOMPRA DC " & vbCrLf &
                      "          INNER JOIN DEVOLUCIONCOMPRADETALLE DCD ON DCD.CODDEVOLUCION = DC.CODDEVOLUCION  " & vbCrLf &
                      "          WHERE DC.CODCOMPRA = MAX(C.CODCOMPRA) AND DCD.IVA = MAX(CD.IVA) ), " & vbCrLf &
                      "          (SELECT --SUM(isnull(DCD.CANTIDADDEVUELTA, 1) * isnull(dCD.COSTOBRUTO, 1))/* SUM(DISTINCT FPA.IMPORTE) */" & vbCrLf &
                      "   CASE" & vbCrLf &
                      "      WHEN /*SI LA SUMA DEL TOTAL DE LA DEV ES DISTINTA A LO APLICADO Y MAYOR */ " & vbCrLf &
                      "      (SUM(isnull(DCD.CANTIDADDEVUELTA, 1) * isnull(dCD.COSTOBRUTO, 1)))<>SUM(DISTINCT FPA.IMPORTE) " & vbCrLf &
                      "      AND (SUM(isnull(DCD.CANTIDADDEVUELTA, 1) * isnull(dCD.COSTOBRUTO, 1)))>SUM(DISTINCT FPA.IMPORTE) " & vbCrLf &
                      "      THEN  SUM(DISTINCT FPA.IMPORTE)" & vbCrLf &
                      "      ELSE (SUM(isnull(DCD.CANTIDADDEVUELTA, 1) * isnull(dCD.COSTOBRUTO, 1)))    END" & vbCrLf &
                      "              FROM FACTURAPAGOAFECTADA FPA INNER JOIN RALTETIX P ON P.CODRALTETIX = FPA.CODRALTETIX  " & vbCrLf &
                      "              INNER JOIN DEVOLUCIONCOMPRA DC ON DC.NUMDEVOLUCION = P.NUMCOMPROBANTE " & vbCrLf &
                      "              INNER JOIN DEVOLUCIONCOMPRADETALLE DCD ON DCD.CODDEVOLUCION =DC.CODDEVOLUCION  " & vbCrLf &
                      "              WHERE FPA.CODCOMPRA = MAX(C.CODCOMPRA) AND dc.CODCOMPRA is null AND DC.CODPROVEEDOR = P.CODPROVEEDOR AND DCD.IVA = MAX(CD.IVA))), 0) " & vbCrLf &
                      " ELSE ISNULL((  " & vbCrLf &
                      "       select sum(CANTIDADDEVUELTA*COSTOBRUTO) from DEVOLUCIONCOMPRA dc inner join DEVOLUCIONCOMPRADETALLE d on d.CODDEVOLUCION = dc.CODDEVOLUCION " & vbCrLf &
                      "           inner join COMPRASNOTACREDITO cnc on dc.numdevolucion = cnc.NUMNOTACREDITO " & vbCrLf &
                      "           inner join compras co on co.CODCOMPRA = cnc.CODCOMPRA " & vbCrLf &
                      "           where cnc.CODCOMPRA = max(c.codcompra) and dc.CODPROVEEDOR = co.CODPROVEEDOR),0) " & vbCrLf &
                      " END as TOTALCOMPRAMENOSDEVOLUCION, " & vbCrLf &
                      " MAX(PR.COTIZACION2) AS COTIZACION2, " & vbCrLf &
                      " MAX(C.CODMONEDA) AS CODMONEDACOMPRA, MAX(PR.CODMONEDA) AS CODMONEDARETEN, CONVERT(VARCHAR(11), MAX(C.FECHACOMPRA), 103) AS FECHA, C.CODEMPRESA AS CODEMPRESA " & vbCrLf &
                      " from pagoretencion pr " & vbCrLf &
                      " join PAGORETENFACTURA prf on prf.CODRETEN = pr.CODRETEN " & vbCrLf &
                      "  join compras c on c.CODCOMPRA = prf.CODCOMPRA " & vbCrLf &
                      "  join COMPRASDETALLE cd on cd.CODCOMPRA = prf.CODCOMPRA " & vbCrLf &
                      " left outer join PRODUCTOS pro on pro.CODPRODUCTO = cd.CODPRODUCTO " & vbCrLf &
                      " where pr.CODRETEN = " & _codretencion & vbCrLf &
                      " and prf.CUOTA = (select max(CUOTA) from PAGORETENFACTURA where CODRETEN = " & _codretencion & ") " & vbCrLf &
                      " GROUP BY isnull(cast(cd.IVA as numeric), 0), c.CODEMPRESA "

                Dim cmd2 As SqlCommand

                Dim dr2 As SqlClient.SqlDataReader
                cmd2 = New SqlCommand(sql, connes)
                dr2 = cmd2.ExecuteReader

                Dim _CodMonedaComp As String
                Dim _CodMonedaRet As String
                Dim _Fecha As String
                Dim _Total As String

                ' The detail query inner-joins COMPRASDETALLE, so a purchase without detail lines
                ' returns no rows and falls to the expense-based query.
                If dr2.HasRows Then

                    While dr2.Read

                        _Total = dr2("TOTALCOMPRAMENOSDEVOLUCION")

                        _CodMonedaComp = dr2("CODMONEDACOMPRA")
                        _CodMonedaRet = dr2("CODMONEDARETEN")


                        If _CodMonedaComp <> _CodMonedaRet Then

                            _Fecha = dr2("FECHA")

                            ' Assigning to a Long makes the rate a whole number before it
                            ' multiplies the total into the retention's currency. For example,
                            ' 100.50 × 7300 gives 733650.
                            COTIZ = dr2("COTIZACION2")

                            _Total = Round(CDec(_Total) * COTIZ, 0, MidpointRounding.ToEven)

                        End If

                        ' Guaraní totals are rounded to whole units with banker's rounding (1234.5
                        ' → 1234, 1235.5 → 1236). Other currencies keep two decimals.
                        If _CodMonedaRet = 1 Then 'Guarani

                            _Total = Round(CDec(_Total), 0, MidpointRounding.ToEven)

                        Else

                            _Total = Round(CDec(_Total), 2, MidpointRounding.ToEven)
                            ' Converting a Decimal to String follows the current culture, which
                            ' can write a comma. The comma is replaced so the JSON number has a
                            ' period.
                            _Total = _Total.Replace(",", ".")

                        End If
                        '{"cantidad":1,"tasaAplica":"5","precioUnitario":27150.00,"descripcion":"COMPRAS A 15.71"},
                        linea = "{""cantidad"":" & dr2("cantidad") & ",""tasaAplica"":""" & dr2("tasa") & """,""precioUnitario"":" & _Total & ",""descripcion"":""" & dr2("descripcion") & """},"
                        _clienteString = _clienteString + linea
                        linea = ""

                    End While
                    dr2.Close()
                Else

                    dr2.Close()

                    ' Fallback for purchases without detail lines: one row per VAT rate (NUMIVA),
                    ' using the expense-type description and the largest magiciva amount. This
                    ' PRECIO goes into the JSON without currency conversion or rounding.
                    sql = " select pr.CODRETEN, max(c.CODCOMPRA) as CODCOMPRA,  1 as CANTIDAD, (isnull(cast(i.NUMIVA as numeric), 0)) as TASA, max(isnull(cast(m.importe as numeric), 0)) as PRECIO, max(isnull(rtrim(gd.DESTIPOGASTODET), '-')) as DESCRIPCION   " & vbCrLf &
                        " from pagoretencion pr " & vbCrLf &
                        " join PAGORETENFACTURA prf on prf.CODRETEN = pr.CODRETEN " & vbCrLf &
                        " join compras c on c.CODCOMPRA = prf.CODCOMPRA " & vbCrLf &
                        " join TIPOGASTODET gd on gd.CODTIPOGASTODET = c.CODTIPOGASTODET " & vbCrLf &
                        " left outer join magiciva m on m.codcompra = c.codcompra " & vbCrLf &
                        " join IVA i on i.CODIVA = m.codiva " & vbCrLf &
                        " where pr.CODRETEN = " & _codretencion & vbCrLf &
                        " group by pr.CODRETEN, i.NUMIVA  "

                    cmd2 = New SqlCommand(sql, connes)

                    dr2 = cmd2.ExecuteReader

                    If dr2.HasRows Then

                        While dr2.Read

                            linea = "{""cantidad"":" & dr2("cantidad") & ",""tasaAplica"":""" & dr2("tasa") & """,""precioUnitario"":" & dr2("precio") & ",""descripcion"":""" & dr2("descripcion") & """},"
                            _clienteString = _clienteString + linea
                            linea = ""

                        End While
                        dr2.Close()
                    End If

                End If

                ' Each detail line was added with a trailing comma, and this closes the detalle
                ' array before the retention objects follow.
                _clienteString = _clienteString + " ],"

                ' Puts the detalle array in front, so the result reads [{"detalle":[...],
                ' "retencion":..., "informado":..., "transaccion":..., "atributos":...}] followed
                ' by line breaks.
                _string = _clienteString + _string

                _string = _string + vbCrLf

            Next

            Return _string

        Catch ex As Exception
            MsgBox(ex.ToString)
            Return 0

        Finally
            ' Runs on every exit, including the early "DIF" return and the error return, so both
            ' connections are handed back to ser.
            cnn.Close()

            ser.Cerrar(cnn)
            ser.Cerrar(connes)
        End Try

    End Function

    ''' <summary>
    ''' Returns the summary rows for one retention, grouped by the first 13 characters of the
    ''' purchase number. The purchase join is a left outer join, so a retention without purchases
    ''' still gives one row with null purchase fields.
    ''' </summary>
    Public Function DSTesaka(ByVal _codretencion As Integer) As DataTable
        cnn = New SqlConnection
        cmd = New SqlCommand
        cnn = ser.Abrir
        da = New SqlDataAdapter
        Dim ds As New DataTable
        sql = ""
        ' Formats nrocomprobante as 3-3-7 digits, for example "0010020000123" becomes
        ' "001-002-0000123". Dates use style 23 (yyyy-mm-dd), and MODALIDADPAGO 0 or 1 maps to
        ' CONTADO or CREDITO.
        sql = " select min(c.CODCOMPRA) as CODCOMPRA, count(c.NUMCOMPRA) as Cantidad, " & vbCrLf &
                " max(pr.CODRETEN) as CODRETEN, max(rtrim(pr.NUMRETEN)) as NUMRETENCION, " & vbCrLf &
                " RTRIM(MAX(APELLIDO)) + ' ' + RTRIM(MAX(NOMBRE)) as Proveedor, isnull(MAX(RTRIM(P.DIRECCION)), '') AS Domicilio, " & vbCrLf &
                " max(rtrim(p.RUC)) as Ruc, max(CONVERT(VARCHAR(10),pr.FECHAEMISION,23)) as fecharetencion , " & vbCrLf &
                " max(RTRIM(ISNULL(TIPOFACTURAELECTRONICA,''))) as monedaretencion, " & vbCrLf &
                " max(cast(pr.cotizacion1 as numeric)) as COTIZ, max(cast(prf.PORCENTAJEIVA as numeric)) as ivaporcentaje5, " & vbCrLf &
                " max(cast(prf.PORCENTAJEIVA as numeric)) as ivaporcentaje10, max(cast(prf.PORCENTAJERENTA as numeric)) as rentaporcentaje, " & vbCrLf &
                " max(case c.MODALIDADPAGO when 0 then 'CONTADO' when 1 then 'CREDITO' end) as condicion , substring(max(rtrim(c.NUMCOMPRA)),1, 13) as numcompra, substring(max(rtrim(c.NUMCOMPRA)),1, 3) + '-' + substring(max(rtrim(c.NUMCOMPRA)),4, 3) + '-' + substring(max(rtrim(c.NUMCOMPRA)),7, 7) as nrocomprobante, max(CONVERT(VARCHAR(10), c.FECHACOMPRA, 23)) as FECHACOMPROBANTE,  max(rtrim(c.NROTIMBRADO)) as nrotimbrado, MAX(PR.CODMONEDA) AS codmonedareten  " & vbCrLf &
                " from pagoretencion pr " & vbCrLf &
                " join PAGORETENFACTURA prf on prf.CODRETEN = pr.CODRETEN " & vbCrLf &
                " left outer join compras c on c.CODCOMPRA = prf.CODCOMPRA " & vbCrLf &
                " /*left outer join COMPRASDETALLE cd on cd.CODCOMPRA = prf.CODCOMPRA " & vbCrLf &
                " left outer join PRODUCTOS pro on pro.CODPRODUCTO = cd.CODPRODUCTO*/ " & vbCrLf &
                " join PROVEEDOR p on p.CODPROVEEDOR = pr.CODPROVEEDOR " & vbCrLf &
                " join moneda m on m.CODMONEDA = pr.CODMONEDA " & vbCrLf &
                " where pr.CODRETEN = " & _codretencion & vbCrLf &
                " group by substring(rtrim(c.NUMCOMPRA),1, 13)  "

        Try

            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            ' Any exception is swallowed, so the caller gets an empty or partly filled table.
            ' ObtenerStringTesaka then cannot tell a failure from a retention without rows.
            da.Fill(ds)

        Catch ex As Exception

        Finally

            cnn.Close()
            ser.Cerrar(cnn)

        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Replaces the shared ser with a new BD.ABD, runs the statement and returns the affected row
    ''' count. On an exception it shows the error, and the function's default return value of 0 is
    ''' what the caller gets.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal _consulta As String) As Integer

        ser = New BD.ABD
        cnn = ser.Abrir()
        sql = ""
        sql = _consulta

        Try
            cmd = New SqlCommand(sql, cnn)

            Try
                Return cmd.ExecuteNonQuery
            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                ' Closes the connection whether or not the statement succeeded.
                ser.Cerrar(cnn)
            End Try

        Finally
        End Try

    End Function

    ''' <summary>
    ''' Reads a comma- or semicolon-delimited file into a five-column table of retention state,
    ''' number, RUC, date and invoice number. A missing file gives an empty table after a message.
    ''' </summary>
    Public Function Importar(ByVal Libro As String, ByVal Hoja As String, ByVal Rango As String) As DataTable
        Dim _dt As New DataTable
        _dt.Columns.Add("ESTADO")
        _dt.Columns.Add("NRO_RETENCION")
        _dt.Columns.Add("RUC")
        _dt.Columns.Add("FECHA")
        _dt.Columns.Add("NRO_FACTURA")

        ' Process the file only if it exists.
        If My.Computer.FileSystem.FileExists(Libro) Then

            ' Create a new TextFieldParser object.
            Using MyReader As New FileIO.TextFieldParser(Libro)
                Dim currentLine As String()
                Dim i As Integer

                ' Configure the parser for the CSV layout.
                With MyReader
                    .TextFieldType = FileIO.FieldType.Delimited
                    .Delimiters = New String() {",", ";"}
                    ' Quotes are not treated as field enclosures, so each field is stripped of
                    ' double quotes by hand below. A quoted value that contains a delimiter is
                    ' therefore split into extra fields.
                    .HasFieldsEnclosedInQuotes = False
                End With

                i = 0

                ' Process the file line by line.
                While Not MyReader.EndOfData

                    ' An error on one record is reported and that record is skipped. The loop
                    ' continues with the next record instead of stopping the import.
                    Try

                        currentLine = MyReader.ReadFields()
                        Dim dr As DataRow
                        dr = _dt.NewRow

                        ' i grows only while skipping, so exactly the first two records are
                        ' dropped as headers and every later record is imported.
                        If i < 2 Then
                            i = i + 1
                        Else
                            ' Place the data into the result table.
                            dr("ESTADO") = currentLine(0).Replace("""", "")
                            ' Hyphens are removed from the retention and invoice numbers so they
                            ' can be matched without formatting. For example, "001-002-0000123"
                            ' becomes "0010020000123".
                            dr("NRO_RETENCION") = currentLine(1).Replace("""", "").Replace("-", "")
                            ' Fields 2, 3 and 5 are ignored. A record with fewer than eight fields
                            ' raises an exception here, so the row is not added.
                            dr("RUC") = currentLine(4).Replace("""", "")
                            dr("FECHA") = currentLine(6).Replace("""", "")
                            dr("NRO_FACTURA") = currentLine(7).Replace("""", "").Replace("-", "")

                            _dt.Rows.Add(dr)
                        End If

                    Catch ex As Exception

                        ' Error reading the file, display error message.
                        MessageBox.Show("An error reading the input file has occurred:" &
                            vbCrLf & vbCrLf & ex.Message,
                            "I/O Error",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)

                    End Try

                End While

            End Using

        Else

            ' Inform the user that the file is not available.
            MessageBox.Show("The input text file could not be located.", "File Not Found", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If

        Return _dt

    End Function
End Class
