' Recomputes, for one company, the running cost of each chicken production batch and the per-date
' average costs derived from it. It works directly against SQL Server through the sql, cmd, da and
' cnn members, which are declared outside this method. ActualizarCostoPromedioProduccionPollo
' makes two passes. The first reads every batch's detail lines in a fixed order, renumbers them
' from 1 and clears the CODPOLLITO averages. The second rereads the lines by that new number,
' accumulating PRODUCCIONPOLLO.COSTOACTUAL and a running quantity per batch, writing COSTOPROMEDIO
' per date and branch, and copying the cost into transfer and adjustment lines. The second pass
' relies on the numbering from the first, so their order matters.
Imports BD
Imports System.Data.OleDb
Imports System.Data.DataTable
Imports System.Data.SqlClient
Imports System.Math
Imports System.Security.Cryptography

Partial Public Class Funcion

    ''' <summary>
    ''' Returns True when both passes finish, and False after showing the exception text in a
    ''' message box. A non-empty fechaInicio limits the work to batches with no FECHAFIN or with
    ''' FECHAINICIO on or after that date. An empty fechaInicio covers every batch of codEmpresa.
    ''' CODPOLLITO is the product whose averages are reset and written for cost lines, and CODPOLLO
    ''' is the product whose transfer lines receive the accumulated batch cost.
    ''' </summary>
    Public Function ActualizarCostoPromedioProduccionPollo(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal CODPOLLITO As Long, ByVal CODPOLLO As Long, ByVal condiciones As String, ByVal fechaInicio As String) As Boolean
        Dim de_produccion As New DataTable("PRODUCCION")
        Dim i, j As Integer
        Dim codProduccion, n_linea, codProducto As Long
        Dim cantidad, costoUnitario, cantidadFecha, costoTotal As Decimal
        Dim costoTotalStr As String
        Dim condicionesfechaInicio As String = ""

        ' The same filter text is appended to both SELECTs below. The date travels as the
        ' @FECHAINICIO parameter and is converted by the server's CAST, so it is not concatenated
        ' into the SQL.
        If fechaInicio <> "" Then
            condicionesfechaInicio = " AND (P.FECHAFIN IS NULL OR P.FECHAINICIO >= CAST(@FECHAINICIO AS DATETIME)) "
        End If

        codProduccion = 0
        n_linea = 0
        codProducto = 0
        cantidad = 0
        costoUnitario = 0
        cantidadFecha = 0
        costoTotal = 0

        Try
            '---------ACTUALIZACION DE LINEAVENTANUMERO PARA TENER SIEMPRE LOS SALDOS BIEN-------------------------------------------------------
            sql = ""
            ' Within each batch and date, the ORDER BY puts purchase lines first, by descending
            ' CODCOMPRA. Among the remaining lines, those of other products (ORDENPRODUCTO 0) come
            ' before CODPOLLO lines (ORDENPRODUCTO 1). This is the order the renumbering below
            ' writes, and the second pass depends on it: costs of a date's other lines are already
            ' summed when that date's CODPOLLO transfer copies the batch cost.
            sql = " SELECT P.CODSUCURSAL, PPD.CODPRODUCCION, " & vbCrLf & _
                  "       ISNULL(PPD.CODCOMPRA, 0) AS CODCOMPRA, " & vbCrLf & _
                  "       ISNULL(PPD.CODDEVOLUCIONCOMPRA, 0) AS CODDEVOLUCIONCOMPRA, " & vbCrLf & _
                  "       ISNULL(PPD.CODTRANSFERENCIA, 0) AS CODTRANSFERENCIA, " & vbCrLf & _
                  "       ISNULL(PPD.CODAJUSTE, 0) AS CODAJUSTE, " & vbCrLf & _
                  "       (CASE WHEN PPD.CODPRODUCTO = " & CODPOLLO & " THEN 1 ELSE 0 END) AS ORDENPRODUCTO " & vbCrLf & _
                  "       FROM PRODUCCIONPOLLODETALLE PPD INNER JOIN PRODUCCIONPOLLO P ON P.CODPRODUCCION = PPD.CODPRODUCCION " & vbCrLf & _
                  "       WHERE P.CODEMPRESA = " & codEmpresa & condicionesfechaInicio & vbCrLf & _
                  "       ORDER BY PPD.CODPRODUCCION, PPD.FECHA, CODCOMPRA DESC, ORDENPRODUCTO, CODDEVOLUCIONCOMPRA, CODTRANSFERENCIA DESC, CODAJUSTE "

            ' The connection stays open for the whole first pass, and every statement of that pass
            ' reuses this one command.
            ser.Abrir(cnn)

            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandText = sql
            ' A timeout of 0 lets the command wait without a time limit.
            cmd.CommandTimeout = 0
            If fechaInicio <> "" Then
                ' The parameter stays on cmd through the second SELECT and is only removed in the
                ' Finally block.
                cmd.Parameters.AddWithValue("@FECHAINICIO", fechaInicio)
            End If

            da = New SqlDataAdapter(cmd)
            de_produccion.Clear()
            da.Fill(de_produccion)

            For i = 0 To de_produccion.Rows.Count - 1
                ' codProduccion starts at 0, so the first row, and each row whose batch differs
                ' from the previous one, starts a new batch.
                If codProduccion <> Val(de_produccion.Rows(i)("CODPRODUCCION")) Then
                    codProduccion = Val(de_produccion.Rows(i)("CODPRODUCCION"))
                    n_linea = 0
                    sql = " UPDATE PRODUCCIONPOLLODETALLE " & vbCrLf & _
                        " SET LINEANUMERO = LINEANUMERO * 100 " & vbCrLf & _
                        " WHERE CODPRODUCCION = " & codProduccion

                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    ' Sets the CODPOLLITO average for this branch to 0 on every date (only on the
                    ' dates of this batch when fechaInicio is given), once per batch. Dates that
                    ' get no row below are left at 0 instead of an earlier cost.
                    sql = " UPDATE COSTOPROMEDIO " & vbCrLf & _
                        " SET COSTOPROMEDIO = 0 " & vbCrLf & _
                        " WHERE CODSUCURSAL = " & de_produccion.Rows(i)("CODSUCURSAL") & vbCrLf & _
                        " AND CODPRODUCTO = " & CODPOLLITO
                    ' The subquery needs the batch code, so a parameter is added here. It is
                    ' removed after execution so that each batch adds exactly one @CODPRODUCCION
                    ' carrying its own value.
                    If fechaInicio <> "" Then
                        sql = sql & " AND FECHA IN (SELECT FECHA FROM PRODUCCIONPOLLODETALLE WHERE CODPRODUCCION = @CODPRODUCCION)"
                        cmd.Parameters.AddWithValue("@CODPRODUCCION", codProduccion)
                    End If

                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                    If cmd.Parameters.Contains("@CODPRODUCCION") Then cmd.Parameters.RemoveAt("@CODPRODUCCION")
                End If
                ' n_linea counts from 1 within the batch, following the ORDER BY above.
                n_linea = n_linea + 1
                sql = " UPDATE PRODUCCIONPOLLODETALLE " & vbCrLf & _
                  " SET LINEANUMERO = " & n_linea & vbCrLf & _
                  " WHERE CODPRODUCCION = " & codProduccion

                ' The row is identified by the first non-zero key, in this order: purchase,
                ' purchase return, transfer, adjustment. When all four are 0, no key is added and
                ' every line of the batch receives this number.
                If Val(de_produccion.Rows(i)("CODCOMPRA")) <> 0 Then
                    sql = sql & " AND CODCOMPRA = " & Val(de_produccion.Rows(i)("CODCOMPRA"))
                ElseIf Val(de_produccion.Rows(i)("CODDEVOLUCIONCOMPRA")) <> 0 Then
                    sql = sql & " AND CODDEVOLUCIONCOMPRA = " & Val(de_produccion.Rows(i)("CODDEVOLUCIONCOMPRA"))
                ElseIf Val(de_produccion.Rows(i)("CODTRANSFERENCIA")) <> 0 Then
                    sql = sql & " AND CODTRANSFERENCIA = " & Val(de_produccion.Rows(i)("CODTRANSFERENCIA"))
                ElseIf Val(de_produccion.Rows(i)("CODAJUSTE")) <> 0 Then
                    sql = sql & " AND CODAJUSTE = " & Val(de_produccion.Rows(i)("CODAJUSTE"))
                End If

                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
                ' Checks whether this row is the last of its batch, meaning the next row belongs
                ' to another batch or there is no next row. If that last row is a purchase, every
                ' line of the batch with that CODCOMPRA is deleted.
                If i <> de_produccion.Rows.Count - 1 Then
                    If Val(de_produccion.Rows(i + 1)("CODPRODUCCION")) <> codProduccion Then
                        If Val(de_produccion.Rows(i)("CODCOMPRA")) <> 0 Then
                            sql = " DELETE FROM PRODUCCIONPOLLODETALLE " & vbCrLf & _
                            " WHERE CODPRODUCCION = " & codProduccion & vbCrLf & _
                            " AND CODCOMPRA = " & Val(de_produccion.Rows(i)("CODCOMPRA"))

                            cmd.CommandText = sql
                            cmd.ExecuteNonQuery()
                        End If
                    End If
                Else
                    If Val(de_produccion.Rows(i)("CODCOMPRA")) <> 0 Then
                        sql = " DELETE FROM PRODUCCIONPOLLODETALLE " & vbCrLf & _
                        " WHERE CODPRODUCCION = " & codProduccion & vbCrLf & _
                        " AND CODCOMPRA = " & Val(de_produccion.Rows(i)("CODCOMPRA"))

                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()
                    End If
                End If
            Next
            sql = ""
            ' Rereads the same batches, now with quantities, costs and the new LINEANUMERO.
            ' Sorting by LINEANUMERO reproduces the order of the first pass. This query reuses the
            ' @FECHAINICIO parameter still attached to cmd.
            sql = " SELECT P.CODSUCURSAL, P.FECHAINICIO, PPD.FECHA, PPD.CODPRODUCCION, PPD.LINEANUMERO, " & vbCrLf & _
                  "       ISNULL(PPD.CODCOMPRA, 0) AS CODCOMPRA, " & vbCrLf & _
                  "       ISNULL(PPD.CODDEVOLUCIONCOMPRA, 0) AS CODDEVOLUCIONCOMPRA, " & vbCrLf & _
                  "       ISNULL(PPD.CODTRANSFERENCIA, 0) AS CODTRANSFERENCIA, " & vbCrLf & _
                  "       ISNULL(PPD.CODAJUSTE, 0) AS CODAJUSTE, " & vbCrLf & _
                  "       PPD.CODPRODUCTO, PPD.CANTIDAD, PPD.COSTO, PPD.CANTIDADFECHA " & vbCrLf & _
                  "       FROM PRODUCCIONPOLLODETALLE PPD INNER JOIN PRODUCCIONPOLLO P ON P.CODPRODUCCION = PPD.CODPRODUCCION" & vbCrLf & _
                  "       WHERE P.CODEMPRESA = " & codEmpresa & condicionesfechaInicio & vbCrLf & _
                  "       ORDER BY PPD.CODPRODUCCION, PPD.LINEANUMERO "

            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            de_produccion.Clear()
            da.Fill(de_produccion)
            ' The data is already in de_produccion, so the connection is closed. From here on,
            ' each statement group opens and closes it around its own execution.
            ser.Cerrar(cnn)

            codProduccion = 0
            n_linea = 0

            For i = 0 To de_produccion.Rows.Count - 1
                ' Running values are per batch, so they are reset whenever the batch code changes.
                If codProduccion <> Val(de_produccion.Rows(i)("CODPRODUCCION")) Then
                    codProduccion = Val(de_produccion.Rows(i)("CODPRODUCCION"))
                    n_linea = 0
                    codProducto = 0
                    cantidad = 0
                    costoUnitario = 0
                    cantidadFecha = 0
                    costoTotal = 0

                    ' The running quantity of the batch starts from what Descripcion_Tabla returns
                    ' for this batch's CODPOLLITO purchase lines. Returns, CODPOLLO transfers and
                    ' CODPOLLITO adjustments later subtract from it.
                    cantidadFecha = Descripcion_Tabla("''), (CANTIDAD", "PRODUCCIONPOLLODETALLE", "CODCOMPRA IS NOT NULL AND CODPRODUCTO = " & CODPOLLITO & vbCrLf & " AND CODPRODUCCION = " & codProduccion & " ---", "", 0)

                    sql = ""
                    ' COSTOACTUAL is reset to 0 so that the sum below is rebuilt from this batch's
                    ' lines alone, not added on top of a previous run.
                    sql = " UPDATE PRODUCCIONPOLLO SET COSTOACTUAL = 0 " & vbCrLf & _
                    "       WHERE CODPRODUCCION = " & codProduccion

                    ser.Abrir(cnn)
                    cmd.Connection = cnn
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                    ser.Cerrar(cnn)
                End If
                ' n_linea now holds the stored line number, which the per-line UPDATEs below use
                ' to address this exact row.
                n_linea = Val(de_produccion.Rows(i)("LINEANUMERO"))
                codProducto = Val(de_produccion.Rows(i)("CODPRODUCTO"))
                If Val(de_produccion.Rows(i)("CODCOMPRA")) <> 0 Then
                    If codProducto = CODPOLLITO Then
                        ' A CODPOLLITO purchase adds its COSTO column as it stands. The value is
                        ' not multiplied by quantity and not divided by cantidadFecha.
                        costoTotal = de_produccion.Rows(i)("COSTO")
                        ' The value goes into the SQL text with a dot as decimal separator,
                        ' whatever the culture (for example 1234.56789). The same holds for every
                        ' such conversion below.
                        costoTotalStr = costoTotal.ToString(System.Globalization.CultureInfo.InvariantCulture)
                        sql = ""
                        sql = "UPDATE PRODUCCIONPOLLO SET COSTOACTUAL = COSTOACTUAL + " & costoTotalStr & vbCrLf & _
                        "WHERE CODPRODUCCION = " & codProduccion

                        ser.Abrir(cnn)
                        cmd.Connection = cnn
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        ' Writes the current COSTOACTUAL as the CODPOLLITO average for this row's
                        ' date and branch, updating the existing row if one exists and inserting
                        ' one otherwise. FECHA is placed in the text as the row value's string
                        ' form and cast by the server. Reading @COSTO back from the table makes
                        ' the average include the addition just executed.
                        sql = " DECLARE @COSTO AS NUMERIC(18, 5) " & vbCrLf & vbCrLf & _
                              "       SET @COSTO = (SELECT COSTOACTUAL FROM PRODUCCIONPOLLO WHERE CODPRODUCCION = " & codProduccion & ")" & vbCrLf & vbCrLf & _
                              " IF EXISTS (SELECT CODPRODUCTO FROM COSTOPROMEDIO " & vbCrLf & vbCrLf & _
                              " WHERE CODPRODUCTO = " & CODPOLLITO & " AND " & vbCrLf & vbCrLf & _
                              " FECHA = CAST('" & de_produccion.Rows(i)("FECHA") & "' AS DATETIME) AND " & vbCrLf & vbCrLf & _
                              " CODSUCURSAL = " & de_produccion.Rows(i)("CODSUCURSAL") & ") " & vbCrLf & vbCrLf & _
                              " BEGIN " & vbCrLf & vbCrLf & _
                              "   UPDATE COSTOPROMEDIO SET COSTOPROMEDIO = @COSTO " & vbCrLf & vbCrLf & _
                              "   WHERE CODPRODUCTO = " & CODPOLLITO & " " & vbCrLf & vbCrLf & _
                              "   AND FECHA = CAST('" & de_produccion.Rows(i)("FECHA") & "' AS DATETIME) " & vbCrLf & vbCrLf & _
                              "   AND CODSUCURSAL = " & de_produccion.Rows(i)("CODSUCURSAL") & vbCrLf & vbCrLf & _
                              " END " & vbCrLf & vbCrLf & _
                              " ELSE " & vbCrLf & vbCrLf & _
                              " BEGIN " & vbCrLf & vbCrLf & _
                              "   INSERT COSTOPROMEDIO (CODPRODUCTO, FECHA, CODSUCURSAL, COSTOPROMEDIO, CODUSUARIO, CODEMPRESA, FECGRA) " & vbCrLf & vbCrLf & _
                              "   VALUES(" & CODPOLLITO & ", '" & de_produccion.Rows(i)("FECHA") & "', " & vbCrLf & vbCrLf & _
                              "   " & de_produccion.Rows(i)("CODSUCURSAL") & ", @COSTO, " & codUsuario & ", " & codEmpresa & ", GETDATE()) " & vbCrLf & vbCrLf & _
                              " END "

                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()
                        ser.Cerrar(cnn)
                    Else
                        ' Any other purchased product is spread over the running quantity. For
                        ' example, quantity 50 at cost 2.4 with cantidadFecha 1000 gives 120 /
                        ' 1000 = 0.12, added to COSTOACTUAL.
                        cantidad = de_produccion.Rows(i)("CANTIDAD")
                        costoUnitario = de_produccion.Rows(i)("COSTO")
                        ' When the running quantity is 0, the line adds nothing and no average is
                        ' written for it.
                        If cantidadFecha <> 0 Then
                            costoTotal = Round((cantidad * costoUnitario) / cantidadFecha, 5)
                            costoTotalStr = costoTotal.ToString(System.Globalization.CultureInfo.InvariantCulture)
                            sql = ""
                            sql = "UPDATE PRODUCCIONPOLLO SET COSTOACTUAL = COSTOACTUAL + " & costoTotalStr & vbCrLf & _
                            "WHERE CODPRODUCCION = " & codProduccion

                            ser.Abrir(cnn)
                            cmd.Connection = cnn
                            cmd.CommandText = sql
                            cmd.ExecuteNonQuery()

                            sql = " DECLARE @COSTO AS NUMERIC(18, 5) " & vbCrLf & vbCrLf & _
                                  "       SET @COSTO = (SELECT COSTOACTUAL FROM PRODUCCIONPOLLO WHERE CODPRODUCCION = " & codProduccion & ")" & vbCrLf & vbCrLf & _
                                  " IF EXISTS (SELECT CODPRODUCTO FROM COSTOPROMEDIO " & vbCrLf & vbCrLf & _
                                  " WHERE CODPRODUCTO = " & CODPOLLITO & " AND " & vbCrLf & vbCrLf & _
                                  " FECHA = CAST('" & de_produccion.Rows(i)("FECHA") & "' AS DATETIME) AND " & vbCrLf & vbCrLf & _
                                  " CODSUCURSAL = " & de_produccion.Rows(i)("CODSUCURSAL") & ") " & vbCrLf & vbCrLf & _
                              " BEGIN " & vbCrLf & vbCrLf & _
                              "   UPDATE COSTOPROMEDIO SET COSTOPROMEDIO = @COSTO " & vbCrLf & vbCrLf & _
                              "   WHERE CODPRODUCTO = " & CODPOLLITO & " " & vbCrLf & vbCrLf & _
                              "   AND FECHA = CAST('" & de_produccion.Rows(i)("FECHA") & "' AS DATETIME) " & vbCrLf & vbCrLf & _
                              "   AND CODSUCURSAL = " & de_produccion.Rows(i)("CODSUCURSAL") & vbCrLf & vbCrLf & _
                              " END " & vbCrLf & vbCrLf & _
                              " ELSE " & vbCrLf & vbCrLf & _
                              " BEGIN " & vbCrLf & vbCrLf & _
                              "   INSERT COSTOPROMEDIO (CODPRODUCTO, FECHA, CODSUCURSAL, COSTOPROMEDIO, CODUSUARIO, CODEMPRESA, FECGRA) " & vbCrLf & vbCrLf & _
                              "   VALUES(" & CODPOLLITO & ", '" & de_produccion.Rows(i)("FECHA") & "', " & vbCrLf & vbCrLf & _
                              "   " & de_produccion.Rows(i)("CODSUCURSAL") & ", @COSTO, " & codUsuario & ", " & codEmpresa & ", GETDATE()) " & vbCrLf & vbCrLf & _
                              " END "

                            cmd.CommandText = sql
                            cmd.ExecuteNonQuery()
                            ser.Cerrar(cnn)
                        Else
                        End If
                    End If

                    ' Executes the statement held in sql once more. After either upsert above,
                    ' this writes the same COSTOACTUAL into the same COSTOPROMEDIO row again.
                    ser.Abrir(cnn)
                    cmd.Connection = cnn
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                    ser.Cerrar(cnn)
                End If
                ' A return of CODPOLLITO only lowers the running quantity. The batch cost is left
                ' as it is.
                If Val(de_produccion.Rows(i)("CODDEVOLUCIONCOMPRA")) <> 0 Then
                    If codProducto = CODPOLLITO Then
                        cantidadFecha = cantidadFecha - CDec(de_produccion.Rows(i)("CANTIDAD"))
                    End If
                End If
                If Val(de_produccion.Rows(i)("CODTRANSFERENCIA")) <> 0 Then
                    ' A CODPOLLO transfer lowers the running quantity and takes the whole
                    ' accumulated batch cost. That cost is written into this line's COSTO and into
                    ' the CODPOLLO average for the date and branch.
                    If codProducto = CODPOLLO Then
                        cantidadFecha = cantidadFecha - CDec(de_produccion.Rows(i)("CANTIDAD"))
                        ser.Abrir(cnn)
                        cmd.Connection = cnn
                        sql = ""
                        ' The transfer line is found by batch and the LINEANUMERO assigned in the
                        ' first pass.
                        sql = " UPDATE PRODUCCIONPOLLODETALLE SET COSTO = " & vbCrLf & _
                              "       (SELECT COSTOACTUAL FROM PRODUCCIONPOLLO WHERE CODPRODUCCION = " & codProduccion & ") " & vbCrLf & _
                              "       WHERE CODPRODUCCION = " & codProduccion & " AND LINEANUMERO = " & n_linea
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()

                        ' Same update-or-insert as for purchases, but keyed on CODPOLLO instead of
                        ' CODPOLLITO.
                        sql = " DECLARE @COSTO AS NUMERIC(18, 5) " & vbCrLf & vbCrLf & _
                              "       SET @COSTO = (SELECT COSTOACTUAL FROM PRODUCCIONPOLLO WHERE CODPRODUCCION = " & codProduccion & ")" & vbCrLf & vbCrLf & _
                              " IF EXISTS (SELECT CODPRODUCTO FROM COSTOPROMEDIO " & vbCrLf & vbCrLf & _
                              " WHERE CODPRODUCTO = " & CODPOLLO & " AND " & vbCrLf & vbCrLf & _
                              " FECHA = CAST('" & de_produccion.Rows(i)("FECHA") & "' AS DATETIME) AND " & vbCrLf & vbCrLf & _
                              " CODSUCURSAL = " & de_produccion.Rows(i)("CODSUCURSAL") & ") " & vbCrLf & vbCrLf & _
                              " BEGIN " & vbCrLf & vbCrLf & _
                              "   UPDATE COSTOPROMEDIO SET COSTOPROMEDIO = @COSTO " & vbCrLf & vbCrLf & _
                              "   WHERE CODPRODUCTO = " & CODPOLLO & " " & vbCrLf & vbCrLf & _
                              "   AND FECHA = CAST('" & de_produccion.Rows(i)("FECHA") & "' AS DATETIME) " & vbCrLf & vbCrLf & _
                              "   AND CODSUCURSAL = " & de_produccion.Rows(i)("CODSUCURSAL") & vbCrLf & vbCrLf & _
                              " END " & vbCrLf & vbCrLf & _
                              " ELSE " & vbCrLf & vbCrLf & _
                              " BEGIN " & vbCrLf & vbCrLf & _
                              "   INSERT COSTOPROMEDIO (CODPRODUCTO, FECHA, CODSUCURSAL, COSTOPROMEDIO, CODUSUARIO, CODEMPRESA, FECGRA) " & vbCrLf & vbCrLf & _
                              "   VALUES(" & CODPOLLO & ", '" & de_produccion.Rows(i)("FECHA") & "', " & vbCrLf & vbCrLf & _
                              "   " & de_produccion.Rows(i)("CODSUCURSAL") & ", @COSTO, " & codUsuario & ", " & codEmpresa & ", GETDATE()) " & vbCrLf & vbCrLf & _
                              " END "

                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()
                        ser.Cerrar(cnn)
                    Else
                        ' Transfers of other products are spread over the running quantity in the
                        ' same way as non-CODPOLLITO purchases. For example, quantity 10 at cost 3
                        ' with cantidadFecha 600 gives 30 / 600 = 0.05. The running quantity
                        ' itself is unchanged.
                        cantidad = de_produccion.Rows(i)("CANTIDAD")
                        costoUnitario = de_produccion.Rows(i)("COSTO")
                        If cantidadFecha <> 0 Then
                            '--------------ACTUALIZACION DE COSTOS DE SALIDA-----------------------
                            costoTotal = Round((cantidad * costoUnitario) / cantidadFecha, 5)
                            costoTotalStr = costoTotal.ToString(System.Globalization.CultureInfo.InvariantCulture)
                            sql = ""
                            sql = " UPDATE PRODUCCIONPOLLO SET COSTOACTUAL = COSTOACTUAL + " & costoTotalStr & vbCrLf & _
                                  "       WHERE CODPRODUCCION = " & codProduccion
                            ser.Abrir(cnn)
                            cmd.Connection = cnn
                            cmd.CommandText = sql
                            cmd.ExecuteNonQuery()

                            ' The new COSTOACTUAL becomes the CODPOLLITO average for this date and
                            ' branch.
                            sql = " DECLARE @COSTO AS NUMERIC(18, 5) " & vbCrLf & vbCrLf & _
                                  "       SET @COSTO = (SELECT COSTOACTUAL FROM PRODUCCIONPOLLO WHERE CODPRODUCCION = " & codProduccion & ")" & vbCrLf & vbCrLf & _
                                  " IF EXISTS (SELECT CODPRODUCTO FROM COSTOPROMEDIO " & vbCrLf & vbCrLf & _
                                  " WHERE CODPRODUCTO = " & CODPOLLITO & " AND " & vbCrLf & vbCrLf & _
                                  " FECHA = CAST('" & de_produccion.Rows(i)("FECHA") & "' AS DATETIME) AND " & vbCrLf & vbCrLf & _
                                  " CODSUCURSAL = " & de_produccion.Rows(i)("CODSUCURSAL") & ") " & vbCrLf & vbCrLf & _
                              " BEGIN " & vbCrLf & vbCrLf & _
                              "   UPDATE COSTOPROMEDIO SET COSTOPROMEDIO = @COSTO " & vbCrLf & vbCrLf & _
                              "   WHERE CODPRODUCTO = " & CODPOLLITO & " " & vbCrLf & vbCrLf & _
                              "   AND FECHA = CAST('" & de_produccion.Rows(i)("FECHA") & "' AS DATETIME) " & vbCrLf & vbCrLf & _
                              "   AND CODSUCURSAL = " & de_produccion.Rows(i)("CODSUCURSAL") & vbCrLf & vbCrLf & _
                              " END " & vbCrLf & vbCrLf & _
                              " ELSE " & vbCrLf & vbCrLf & _
                              " BEGIN " & vbCrLf & vbCrLf & _
                                  "   INSERT COSTOPROMEDIO (CODPRODUCTO, FECHA, CODSUCURSAL, COSTOPROMEDIO, CODUSUARIO, CODEMPRESA, FECGRA) " & vbCrLf & vbCrLf & _
                                  "   VALUES(" & CODPOLLITO & ", '" & de_produccion.Rows(i)("FECHA") & "', " & vbCrLf & vbCrLf & _
                                  "   " & de_produccion.Rows(i)("CODSUCURSAL") & ", @COSTO, " & codUsuario & ", " & codEmpresa & ", GETDATE()) " & vbCrLf & vbCrLf & _
                                  " END "

                            cmd.CommandText = sql
                            cmd.ExecuteNonQuery()
                            ser.Cerrar(cnn)
                        Else
                        End If
                    End If
                End If
                ' A CODPOLLITO adjustment lowers the running quantity and stamps the line with the
                ' current batch cost. Neither COSTOACTUAL nor COSTOPROMEDIO is changed here.
                If Val(de_produccion.Rows(i)("CODAJUSTE")) <> 0 Then
                    If codProducto = CODPOLLITO Then
                        cantidadFecha = cantidadFecha - CDec(de_produccion.Rows(i)("CANTIDAD"))

                        '--------------ACTUALIZACION DE COSTOS DE SALIDA-----------------------
                        sql = ""
                        sql = " UPDATE PRODUCCIONPOLLODETALLE SET COSTO = " & vbCrLf & _
                              "       (SELECT COSTOACTUAL FROM PRODUCCIONPOLLO WHERE CODPRODUCCION = " & codProduccion & ") " & vbCrLf & _
                              "       WHERE CODPRODUCCION = " & codProduccion & " AND LINEANUMERO = " & n_linea

                        ser.Abrir(cnn)
                        cmd.Connection = cnn
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()
                        ser.Cerrar(cnn)
                    End If
                End If

                ' Every line, whatever its type, gets the running quantity as it stands after that
                ' line. For example, with 1000 at the start, a return of 20 and then a CODPOLLO
                ' transfer of 300, the lines store 1000, 980 and 680.
                Dim cantidadFechaStr As String = cantidadFecha.ToString(System.Globalization.CultureInfo.InvariantCulture)


                sql = ""
                sql = " UPDATE PRODUCCIONPOLLODETALLE SET CANTIDADFECHA = " & cantidadFechaStr & vbCrLf & _
                      "       WHERE CODPRODUCCION = " & codProduccion & vbCrLf & _
                      "       AND LINEANUMERO = " & n_linea
                ser.Abrir(cnn)
                cmd.Connection = cnn
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
                ser.Cerrar(cnn)
            Next

            Return True
        Catch ex As Exception
            ' Any failure stops the loop at the current line. Statements already executed before
            ' the failure are not undone here.
            MsgBox(ex.ToString)
            Return False
        Finally
            ' Removing @FECHAINICIO keeps the shared cmd from carrying the date into a later call,
            ' which would otherwise add the parameter a second time. The connection is closed
            ' whether the method succeeded or failed.
            If cmd IsNot Nothing AndAlso cmd.Parameters.Contains("@FECHAINICIO") Then
                cmd.Parameters.RemoveAt("@FECHAINICIO")
            End If
            ser.Cerrar(cnn)
        End Try
    End Function
End Class
