Imports System.Drawing.Printing
Imports System.Data.SqlClient

Partial Public Class Funcion

    Function armar_condiciones_informe(ByVal condiciones As String, ByVal tabla_num_or_des As String, ByRef objeto_desde As Windows.Forms.Control, ByRef objeto_hasta As Windows.Forms.Control, Optional ByVal cantidad_ceros As Integer = 10, Optional ByVal control As Integer = 0) As String
        Dim vcondiciones As String = condiciones
        Select Case control
            Case 0
                If objeto_desde.Text.Trim.Length <> 0 And objeto_hasta.Text.Trim.Length <> 0 Then
                    vcondiciones += " AND " & "replicate('0'," & cantidad_ceros & "-len(" & tabla_num_or_des & "))" & "+ltrim(rtrim(" & tabla_num_or_des & ")) >= " & _
                            "replicate('0'," & cantidad_ceros & "-len('" & objeto_desde.Text.Trim.Replace("'", "''") & "'))" & "+ltrim(rtrim(' " & objeto_desde.Text.Trim.Replace("'", "''") & "')) AND " & _
                            "replicate('0'," & cantidad_ceros & "-len(" & tabla_num_or_des & "))" & "+ltrim(rtrim(" & tabla_num_or_des & ")) <= " & _
                            "replicate('0'," & cantidad_ceros & "-len('" & objeto_hasta.Text.Trim.Replace("'", "''") & "'))" & "+ltrim(rtrim(' " & objeto_hasta.Text.Trim.Replace("'", "''") & "'))"
                End If
                If objeto_desde.Text.Trim.Length <> 0 And objeto_hasta.Text.Trim.Length = 0 Then
                    vcondiciones += " AND " & "replicate('0'," & cantidad_ceros & "-len(" & tabla_num_or_des & "))" & "+ltrim(rtrim(" & tabla_num_or_des & ")) >= " & _
                            "replicate('0'," & cantidad_ceros & "-len('" & objeto_desde.Text.Trim.Replace("'", "''") & "'))" & "+ltrim(rtrim(' " & objeto_desde.Text.Trim.Replace("'", "''") & "'))"
                End If
                If objeto_desde.Text.Trim.Length = 0 And objeto_hasta.Text.Trim.Length <> 0 Then
                    vcondiciones += " AND " & "replicate('0'," & cantidad_ceros & "-len(" & tabla_num_or_des & "))" & "+ltrim(rtrim(" & tabla_num_or_des & ")) <= " & _
                            "replicate('0'," & cantidad_ceros & "-len('" & objeto_hasta.Text.Trim.Replace("'", "''") & "'))" & "+ltrim(rtrim(' " & objeto_hasta.Text.Trim.Replace("'", "''") & "'))"
                End If
                Return vcondiciones
            Case 1
                If objeto_desde.Text.Trim.Length <> 0 And objeto_hasta.Text.Trim.Length <> 0 Then
                    vcondiciones += " AND " & tabla_num_or_des & " >= '" & objeto_desde.Text.Trim.Replace("'", "''") & "' AND " & tabla_num_or_des & " <= '" & objeto_hasta.Text.Trim.Replace("'", "''") & "'"
                End If
                If objeto_desde.Text.Trim.Length <> 0 And objeto_hasta.Text.Trim.Length = 0 Then
                    vcondiciones += " AND " & tabla_num_or_des & " >= '" & objeto_desde.Text.Trim.Replace("'", "''") & "'"
                End If
                If objeto_desde.Text.Trim.Length = 0 And objeto_hasta.Text.Trim.Length <> 0 Then
                    vcondiciones += " AND " & tabla_num_or_des & " <= '" & objeto_hasta.Text.Trim.Replace("'", "''") & "'"
                End If
                Return vcondiciones
        End Select
    End Function

    Function validacion_rango_informe_por_COD(ByRef textbox_rango_desde As TextBox, _
                                              ByRef textbox_rango_hasta As TextBox) As String
        Dim fun As New Funcion
        Dim regreso As String = "0"

        If textbox_rango_desde.Text.Trim.Length <> 0 And textbox_rango_hasta.Text.Trim.Length <> 0 Then
            If IsNumeric(textbox_rango_desde.Tag) And IsNumeric(textbox_rango_hasta.Tag) Then
                If Val(textbox_rango_desde.Tag) > Val(textbox_rango_hasta.Tag) Then
                    regreso = "El Hasta no puede ser menor al desde. Favor Verifique...."
                    textbox_rango_hasta.Text = ""
                    textbox_rango_hasta.Focus()
                End If
            End If
        End If
        Return regreso
    End Function

    Function codigo_rango(ByRef textbox_rango As TextBox, _
                          ByVal nombre_campo_codigo As String, _
                          ByVal nombre_tabla As String, _
                          ByVal nombre_campo_numcodigo As String, _
                          ByVal codigo_empresa As String) As String
        Dim fun As New Funcion
        Dim regreso As String = "0"

        If textbox_rango.Text.Trim <> "" Then
            textbox_rango.Tag = fun.Descripcion_Tabla(nombre_campo_codigo, nombre_tabla, _
                                                      nombre_campo_numcodigo, textbox_rango.Text, _
                                                      codigo_empresa)
        End If
        Return regreso
    End Function

    'Funcion para traer el IMPORTE
    Function TraeImporte(ByVal nombre_campo As String, ByVal nombre_tabla As String, _
                          ByVal campo_buscado As String, ByVal variable_ingresada As String, _
                          ByVal codigo_empresa As String) As Decimal
        Dim fin As Long = 1
        Dim importe As Decimal
        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        sql = "SELECT " & nombre_campo & " AS importe " & _
                "FROM " & nombre_tabla & " where " & campo_buscado & " = @valor" & _
                " and codempresa = " & codigo_empresa & " "
        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@valor", If(variable_ingresada, ""))
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                importe = dr("importe")
            Catch
                importe = 0
            Finally
                dr.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
        End Try
        Return importe
    End Function

    'para el AJuste

    Function Ajuste(ByVal importe As Decimal, ByVal candecimales As Integer)
        If importe - Int(importe) = 0.5 Then
            importe = importe + 0.01
        End If
        importe = Math.Round(importe, candecimales)
        Return importe
    End Function

    Function textomes(ByRef mes As Integer) As String
        Dim meses(12) As String
        meses(1) = "Enero"
        meses(2) = "Febrero"
        meses(3) = "Marzo"
        meses(4) = "Abril"
        meses(5) = "Mayo"
        meses(6) = "Junio"
        meses(7) = "Julio"
        meses(8) = "Agosto"
        meses(9) = "Setiembre"
        meses(10) = "Octubre"
        meses(11) = "Noviembre"
        meses(12) = "Diciembre"
        Return meses(mes)
    End Function
    Function Sueldo(ByRef empresa As Long) As DataTable
        Dim dt As New DataTable("SUELDOS")
        dt.Rows.Clear()
        ser = New BD.ABD
        cnn = ser.Abrir
        Try
            sql = ""
            sql = "SELECT ISNULL(HORASLABORALES, 8) AS HORASLABORALES, ISNULL(DIASLABORALES, 30) AS DIASLABORALES, " & vbCrLf & _
                  "ISNULL(MOVI1, 0) AS AUSENCIAS, ISNULL(MOVI2, 0) AS HORASEXTRASNORMALES, " & vbCrLf & _
                  "ISNULL(MOVI3, 0) AS HORASEXTRASNOCTURNAS, ISNULL(MOVI4, 0) AS BONIFICACIONFAMILIAR, " & vbCrLf & _
                  "ISNULL(MOVI5, 0) AS VACACIONES, ISNULL(MOVI6, 0) AS AGUINALDO, " & vbCrLf & _
                  "ISNULL(MOVI7, 0) AS SUELDO, ISNULL(MOVI8, 0) AS IPS, " & vbCrLf & _
                  "ISNULL(MOVI9, 0) AS MASCULINO, ISNULL(MOVI10, 0) AS FEMENINO, " & vbCrLf & _
                  "ISNULL(MOVI11, 0) AS SUPERVISOR, ISNULL(MOVI12, 0) AS EMPLEADOS, " & vbCrLf & _
                  "ISNULL(MOVI13, 0) AS OBRERO, ISNULL(MOVI14, 0) AS MENOR " & vbCrLf & _
                  "FROM SUELDOCONFIG WHERE CODEMPRESA = " & empresa & ""
            cmd = New SqlCommand()
            cmd.Connection = cnn
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dt)
            Return dt
        Catch ex As Exception

        Finally
            ser.Cerrar(cnn)
        End Try
    End Function

    Function CargarBuscadorGrilla(ByVal nombre_tabla As String, ByVal nombre_codigo As String, _
                                  ByVal nombre_numcodigo As String, ByVal nombre_descripcion As String, _
                                  ByVal EmpCodigo As String, ByVal Orden As Integer, _
                                  Optional ByVal sentencia_where As String = "", Optional ByVal groupby As String = "", _
                                  Optional ByVal having As String = "", Optional ByVal ordenby As String = "", _
                                  Optional ByVal Campo1 As String = "", Optional ByVal Campo2 As String = "", _
                                  Optional ByVal Campo3 As String = "", Optional ByVal Campo4 As String = "", _
                                  Optional ByVal descendente As Boolean = False) As DataTable

        ' CADA VEZ QUE SE DE ENTER EN UN CAMPO TEXTBOX SE EJECUTA UNA BUSQUEDA QUE DEVUELVE
        ' UN DATATABLE LA CONDICION ES SI LA BASE ES TAL MUESTRA TODO AQUELLO CUYO CODIGO
        ' COMIENCE CON LA PALABRA INSERTADA EN EL TEXTBOX
        Try
            Dim dt As DataTable
            ser = New BD.ABD
            cnn = ser.Abrir
            ' Funcion que recibe el nombre de la tabla, los campos y las condiciones de 
            ' busqueda, si "sentencia_where" no esta lleno la buqueda es sencilla, si esta lleno
            ' es con el criterio de sentencia_where
            Dim orden_by As String = "ASC"
            If descendente Then
                orden_by = "DESC"
            End If
            sql = ""
            sql = "SELECT " & nombre_codigo & " AS CODIGO, " & nombre_numcodigo & " AS NUMCODIGO, " & vbCrLf & _
                   " RTRIM(" & nombre_descripcion & ") AS DESCRIPCION"
            If Campo1.Trim <> "" Then
                sql = sql + ", " & Campo1.Trim & " AS CAMPO1 "
            End If
            If Campo2.Trim <> "" Then
                sql = sql + ", " & Campo2.Trim & " AS CAMPO2 "
            End If
            If Campo3.Trim <> "" Then
                sql = sql + ", " & Campo3.Trim & " AS CAMPO3 "
            End If
            If Campo4.Trim <> "" Then
                sql = sql + ", " & Campo4.Trim & " AS CAMPO4 "
            End If
            sql = sql & " FROM " & nombre_tabla & " "
            If sentencia_where.Trim = "" Then
                sql = sql & " WHERE CODEMPRESA =" & EmpCodigo & " "
            Else
                sql = sql & " WHERE " & sentencia_where & " " & EmpCodigo & " "
            End If
            If groupby.Trim <> "" Then
                sql = sql & " GROUP BY " & groupby
            End If
            If having.Trim <> "" Then
                sql = sql & " HAVING " & having
            End If
            Select Case Orden
                Case 0
                    sql = sql & " ORDER BY NUMCODIGO " & orden_by
                Case 1
                    sql = sql & " ORDER BY DESCRIPCION " & orden_by
                Case 2
                    sql = sql & " ORDER BY CAMPO1 " & orden_by
                Case 3
                    sql = sql & " ORDER BY CAMPO2 " & orden_by
                Case 4
                    sql = sql & " ORDER BY CAMPO3 " & orden_by
                Case 5
                    sql = sql & " ORDER BY CAMPO4 " & orden_by
            End Select

            da = New SqlDataAdapter(sql, cnn)

            dt = New DataTable("dtResultado")

            da.Fill(dt)

            Return dt
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function


    Public Shared Function NumeroaLetrasDec(ByVal vnum As Decimal) As String
        'convierte un número a letras, los decimales van en letras despues de "CON "
        'llamada function numeroaLetras(numero)
        'N B: NumeroaLetras es una variantes de NumeraoLetras

        Dim dDecimal As Decimal = vnum
        Dim SNum As String
        Dim Indices As Long
        Dim MinusA, MenosB, MenosC, MayorA, Letras As String
        Dim LarLetras As String
        Dim LongiSNum As Long
        Dim Cont As Long
        Dim Cadena As String
        Dim Lencad, Cent, Ind As Long

        'deine un vector
        Dim UndVec(9)
        Dim DecVec(9)
        Dim CenVec(15)
        Dim MilVec(9)
        Dim GruVec(4)
        UndVec(1) = "UN "
        UndVec(2) = "DOS "
        UndVec(3) = "TRES "
        UndVec(4) = "CUATRO "
        UndVec(5) = "CINCO "
        UndVec(6) = "SEIS "
        UndVec(7) = "SIETE "
        UndVec(8) = "OCHO "
        UndVec(9) = "NUEVE "

        DecVec(1) = "DIEZ "
        DecVec(2) = "VEINTE "
        DecVec(3) = "TREINTA "
        DecVec(4) = "CUARENTA "
        DecVec(5) = "CINCUENTA "
        DecVec(6) = "SESENTA "
        DecVec(7) = "SETENTA "
        DecVec(8) = "OCHENTA "
        DecVec(9) = "NOVENTA "
        CenVec(11) = "ONCE "
        CenVec(12) = "DOCE "
        CenVec(13) = "TRECE "
        CenVec(14) = "CATORCE "
        CenVec(15) = "QUINCE "
        MilVec(1) = "CIENTO "
        MilVec(2) = "DOSCIENTOS "
        MilVec(3) = "TRESCIENTOS "
        MilVec(4) = "CUATROCIENTOS "
        MilVec(5) = "QUINIENTOS "
        MilVec(6) = "SEISCIENTOS "
        MilVec(7) = "SETECIENTOS "
        MilVec(8) = "OCHOCIENTOS "
        MilVec(9) = "NOVECIENTOS "
        GruVec(1) = ""
        GruVec(2) = "MIL "
        GruVec(3) = "MILLONES "
        GruVec(4) = "MIL "
        'trabaja con la parte entera y luego con la decimal
        vnum = Int(vnum)
        SNum = LTrim(Str(vnum))
        LongiSNum = Len(SNum)
        Indices = 0
        MinusA = "   "
        MenosB = "   "
        MenosC = "   "
        MayorA = "   "
        LarLetras = ""
        Select Case LongiSNum 'el separador de unidades de miles es el punto
            Case 1 To 3 'indices indica el numero de grupos, grupos se forma con 3 numeros
                Indices = 1
                MinusA = SNum
            Case 4 To 6
                Indices = 2
                MenosB = SNum.Substring(0, LongiSNum - 3)
                MinusA = Right(SNum, 3)
            Case 7 To 9
                Indices = 3
                MenosC = SNum.Substring(0, LongiSNum - 6)
                MenosB = SNum.Substring(LongiSNum - 6, 3)
                MinusA = Right(SNum, 3)
            Case 10 To 12
                Indices = 4
                MayorA = SNum.Substring(0, LongiSNum - 9)
                MenosC = SNum.Substring(LongiSNum - 9, 3)
                MenosB = SNum.Substring(LongiSNum - 6, 3)
                MinusA = Right(SNum, 3)
        End Select
        For Cont = Indices To 1 Step -1
            Select Case Cont
                Case 4
                    Cadena = MayorA
                Case 3
                    Cadena = MenosC
                Case 2
                    Cadena = MenosB
                Case 1
                    Cadena = MinusA
            End Select
            Lencad = Len(Cadena)
            Cent = 0
            If Val(Cadena) <> 0 Then
                For Ind = Lencad To 1 Step -1
                    Select Case Ind
                        Case 3
                            If Val(Cadena) = 100 Then
                                LarLetras = LarLetras & "CIEN "
                                Exit For
                            Else
                                LarLetras = LarLetras & MilVec(Val(Cadena.Substring(0, 1)))
                                If Cadena.Substring(1, 2) = "00" Then
                                    Exit For
                                End If
                            End If
                        Case 2
                            If Val(Cadena.Substring(LencAd - 2, 1)) = 0 Then
                                Cent = 1
                            Else
                                If Val(Cadena.Substring(LencAd - 2, 2)) > 10 And Val(Cadena.Substring(LencAd - 2, 2)) < 16 Then
                                    LarLetras = LarLetras & CenVec(Val(Cadena.Substring(LencAd - 2, 2)))
                                    Exit For
                                Else
                                    LarLetras = LarLetras & DecVec(Val(Cadena.Substring(LencAd - 2, 1)))
                                    If Cadena.Substring(LencAd - 1, 1) = "0" Then
                                        Exit For
                                    End If
                                End If
                            End If
                        Case 1
                            If Val(Cadena) > 9 And Cent = 0 Then
                                LarLetras = LarLetras & "Y "
                            End If
                            If Val(Cadena.Substring(LencAd - 1, 1)) = 1 And Cont = 1 Then
                                LarLetras = LarLetras & "UNO "
                            Else
                                LarLetras = LarLetras & UndVec(Val(Cadena.Substring(LencAd - 1, 1)))
                            End If
                    End Select
                Next Ind
                If Cont = 4 And Val(Cadena) = 1 Then
                    LarLetras = LarLetras & "MIL "
                Else
                    If Cont = 3 And Val(Cadena) = 1 Then
                        LarLetras = LarLetras & "MILLON "
                    Else
                        LarLetras = LarLetras & GruVec(Cont)
                    End If
                End If
                ' A zero millions group is skipped, so the thousands of millions add "MILLONES" for it,
                ' e.g. 1000000000 reads "UN MIL MILLONES".
                If Cont = 4 And Val(MenosC) = 0 Then
                    LarLetras = LarLetras & GruVec(3)
                End If

            End If
        Next Cont
        If dDecimal <> Int(dDecimal) Then
            dDecimal = (dDecimal - Int(dDecimal)) * 100
            dDecimal = Math.Round(dDecimal, 0)
            LarLetras = LarLetras & "CON " & NumeroaLetras(dDecimal)
        End If

        Return LarLetras
    End Function

    Public Shared Function NumeroaLetras(ByVal vnum As Decimal) As String
        'convierte un número a letras
        Dim dDecimal As Decimal = vnum
        Dim SNum As String
        Dim Indices As Long
        Dim MinusA, MenosB, MenosC, MayorA, Letras As String
        Dim LarLetras As String
        Dim LongiSNum As Long
        Dim Cont As Long
        Dim Cadena As String
        Dim Lencad, Cent, Ind As Long

        'deine un vector
        Dim UndVec(9)
        Dim DecVec(9)
        Dim CenVec(15)
        Dim MilVec(9)
        Dim GruVec(4)
        UndVec(1) = "UN "
        UndVec(2) = "DOS "
        UndVec(3) = "TRES "
        UndVec(4) = "CUATRO "
        UndVec(5) = "CINCO "
        UndVec(6) = "SEIS "
        UndVec(7) = "SIETE "
        UndVec(8) = "OCHO "
        UndVec(9) = "NUEVE "

        DecVec(1) = "DIEZ "
        DecVec(2) = "VEINTE "
        DecVec(3) = "TREINTA "
        DecVec(4) = "CUARENTA "
        DecVec(5) = "CINCUENTA "
        DecVec(6) = "SESENTA "
        DecVec(7) = "SETENTA "
        DecVec(8) = "OCHENTA "
        DecVec(9) = "NOVENTA "
        CenVec(11) = "ONCE "
        CenVec(12) = "DOCE "
        CenVec(13) = "TRECE "
        CenVec(14) = "CATORCE "
        CenVec(15) = "QUINCE "
        MilVec(1) = "CIENTO "
        MilVec(2) = "DOSCIENTOS "
        MilVec(3) = "TRESCIENTOS "
        MilVec(4) = "CUATROCIENTOS "
        MilVec(5) = "QUINIENTOS "
        MilVec(6) = "SEISCIENTOS "
        MilVec(7) = "SETECIENTOS "
        MilVec(8) = "OCHOCIENTOS "
        MilVec(9) = "NOVECIENTOS "
        GruVec(1) = ""
        GruVec(2) = "MIL "
        GruVec(3) = "MILLONES "
        GruVec(4) = "MIL "
        'trabaja con la parte entera y luego con la decimal
        vnum = Int(vnum)
        SNum = LTrim(Str(vnum))
        LongiSNum = Len(SNum)
        Indices = 0
        MinusA = "   "
        MenosB = "   "
        MenosC = "   "
        MayorA = "   "
        LarLetras = ""
        Select Case LongiSNum 'el separador de unidades de miles es el punto
            Case 1 To 3 'indices indica el numero de grupos, grupos se forma con 3 numeros
                Indices = 1
                MinusA = SNum
            Case 4 To 6
                Indices = 2
                MenosB = SNum.Substring(0, LongiSNum - 3)
                MinusA = Right(SNum, 3)
            Case 7 To 9
                Indices = 3
                MenosC = SNum.Substring(0, LongiSNum - 6)
                MenosB = SNum.Substring(LongiSNum - 6, 3)
                MinusA = Right(SNum, 3)
            Case 10 To 12
                Indices = 4
                MayorA = SNum.Substring(0, LongiSNum - 9)
                MenosC = SNum.Substring(LongiSNum - 9, 3)
                MenosB = SNum.Substring(LongiSNum - 6, 3)
                MinusA = Right(SNum, 3)
        End Select
        For Cont = Indices To 1 Step -1
            Select Case Cont
                Case 4
                    Cadena = MayorA
                Case 3
                    Cadena = MenosC
                Case 2
                    Cadena = MenosB
                Case 1
                    Cadena = MinusA
            End Select
            Lencad = Len(Cadena)
            Cent = 0
            If Val(Cadena) <> 0 Then
                For Ind = Lencad To 1 Step -1
                    Select Case Ind
                        Case 3
                            If Val(Cadena) = 100 Then
                                LarLetras = LarLetras & "CIEN "
                                Exit For
                            Else
                                LarLetras = LarLetras & MilVec(Val(Cadena.Substring(0, 1)))
                                If Cadena.Substring(1, 2) = "00" Then
                                    Exit For
                                End If
                            End If
                        Case 2
                            If Val(Cadena.Substring(LencAd - 2, 1)) = 0 Then
                                Cent = 1
                            Else
                                If Val(Cadena.Substring(LencAd - 2, 2)) > 10 And Val(Cadena.Substring(LencAd - 2, 2)) < 16 Then
                                    LarLetras = LarLetras & CenVec(Val(Cadena.Substring(LencAd - 2, 2)))
                                    Exit For
                                Else
                                    LarLetras = LarLetras & DecVec(Val(Cadena.Substring(LencAd - 2, 1)))
                                    If Cadena.Substring(LencAd - 1, 1) = "0" Then
                                        Exit For
                                    End If
                                End If
                            End If
                        Case 1
                            If Val(Cadena) > 9 And Cent = 0 Then
                                LarLetras = LarLetras & "Y "
                            End If
                            If Val(Cadena.Substring(LencAd - 1, 1)) = 1 And Cont = 1 Then
                                LarLetras = LarLetras & "UNO "
                            Else
                                LarLetras = LarLetras & UndVec(Val(Cadena.Substring(LencAd - 1, 1)))
                            End If
                    End Select
                Next Ind
                If Cont = 4 And Val(Cadena) = 1 Then
                    LarLetras = LarLetras & "MIL "
                Else
                    If Cont = 3 And Val(Cadena) = 1 Then
                        LarLetras = LarLetras & "MILLON "
                    Else
                        LarLetras = LarLetras & GruVec(Cont)
                    End If
                End If
                ' A zero millions group is skipped, so the thousands of millions add "MILLONES" for it,
                ' e.g. 1000000000 reads "UN MIL MILLONES".
                If Cont = 4 And Val(MenosC) = 0 Then
                    LarLetras = LarLetras & GruVec(3)
                End If

            End If
        Next Cont
        If dDecimal <> Int(dDecimal) Then
            dDecimal = (dDecimal - Int(dDecimal)) * 100
            dDecimal = Math.Round(dDecimal, 0)
            LarLetras = LarLetras & "CON " & AllTrim(Str(dDecimal)) & "/100"
        End If

        Return LarLetras
    End Function

End Class
