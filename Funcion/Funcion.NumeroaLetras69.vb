' Turns amounts into uppercase Spanish words, prepares an IVA DataTable, and checks a code typed
' on a form against a database table. The amount converter splits the integer part into
' three-digit groups and spells each group from its hundreds digit down, using lookup arrays. It
' then adds each group's scale word and appends the cents through NumeroaLetras. MakeTableMIVA
' writes a newly built table back through its ByRef argument. The validator leaves its lookup
' result in the code box's Tag, so callers see these side effects as well as the return values.
Imports BD.BaseDeDatos
Imports System.Data
Imports System.Data.SqlClient
Imports System
Imports System.Windows.Forms

Partial Public Class Funcion

    '----------------------------------------------------------------------'
    'FUNCIONES DE LIBRERIA GENERALES
    '----------------------------------------------------------------------'
    Public Shared Function NumeroaLetras69(ByVal vnum As Decimal) As String
        ' Spells the integer part of vnum in words. For example, 1250 gives "UN MIL DOSCIENTOS
        ' CINCUENTA " with a trailing space, and cents are added after "CON ". Integers of more
        ' than twelve digits match no length case, so Pri stays 0 and only the cents part is
        ' produced.
        Dim num As String

        ' mnum keeps the original value because vnum is truncated below, and the cents are taken
        ' from mnum at the end.
        Dim mnum As Decimal = vnum

        Dim Numero As String
        Dim Texto1 As String, Texto2 As String, Texto3 As String, Texto4 As String, Texto5 As String, texto As String
        Dim numlen As Long
        Dim pri As Long, Seg As Long, Ter As Long, Cua As Long, I As Long
        ' The tables are indexed by digit value and index 0 is left empty. Millon holds only the
        ' irregular teens 11 to 15, at their own numbers.
        Dim Millon() As Object, Cien() As Object, Decena() As Object, Unidad() As Object, DeciMil() As Object

        Unidad = New Object(9) {}
        Decena = New Object(9) {}
        Millon = New Object(15) {}
        Cien = New Object(9) {}
        DeciMil = New Object(4) {}

        Unidad(1) = "UN "
        Unidad(2) = "DOS "
        Unidad(3) = "TRES "
        Unidad(4) = "CUATRO "
        Unidad(5) = "CINCO "
        Unidad(6) = "SEIS "
        Unidad(7) = "SIETE "
        Unidad(8) = "OCHO "
        Unidad(9) = "NUEVE "

        Decena(1) = "DIEZ "
        Decena(2) = "VEINTE "
        Decena(3) = "TREINTA "
        Decena(4) = "CUARENTA "
        Decena(5) = "CINCUENTA "
        Decena(6) = "SESENTA "
        Decena(7) = "SETENTA "
        Decena(8) = "OCHENTA "
        Decena(9) = "NOVENTA "

        Millon(11) = "ONCE "
        Millon(12) = "DOCE "
        Millon(13) = "TRECE "
        Millon(14) = "CATORCE "
        Millon(15) = "QUINCE "

        Cien(1) = "CIENTO "
        Cien(2) = "DOSCIENTOS "
        Cien(3) = "TRESCIENTOS "
        Cien(4) = "CUATROCIENTOS "
        Cien(5) = "QUINIENTOS "
        Cien(6) = "SEISCIENTOS "
        Cien(7) = "SETECIENTOS "
        Cien(8) = "OCHOCIENTOS "
        Cien(9) = "NOVECIENTOS "

        ' DeciMil is indexed by group number Seg: 1 is units (no word), 2 thousands, 3 millions
        ' and 4 thousands of millions. Group 4 reads "MIL" before the "MILLONES" added later.
        DeciMil(1) = ""
        DeciMil(2) = "MIL "
        DeciMil(3) = "MILLONES "
        DeciMil(4) = "MIL "

        ' Int drops the fraction, so only the integer part is spelled here. Str puts a leading
        ' space before a positive number, and LTrim removes it so numlen counts digits only.
        vnum = Int(vnum)  ' Decimales
        Numero = LTrim(Str(vnum))     ' pasa el numero a letras
        numlen = Len(Numero) ' Obtine la longitud de la cadena
        Pri = 0
        Texto1 = "   "
        Texto2 = "   "
        Texto3 = "   "
        Texto4 = "   "
        texto = ""

        ' Splits the digit string from the right into groups of three, and only the leftmost group
        ' may be shorter. For example, 1234567 gives Texto3 "1", Texto2 "234", Texto1 "567" and
        ' Pri 3.
        Select Case numlen
            Case 1 To 3
                Pri = 1
                Texto1 = Numero

            Case 4 To 6
                Pri = 2
                Texto2 = Numero.Substring(0, numlen - 3)
                Texto1 = Microsoft.VisualBasic.Right(Numero, 3)

            Case 7 To 9
                Pri = 3
                Texto3 = Numero.Substring(0, numlen - 6)
                Texto2 = Numero.Substring(numlen - 6, 3)
                Texto1 = Microsoft.VisualBasic.Right(Numero, 3)

            Case 10 To 12
                Pri = 4
                Texto4 = Numero.Substring(0, numlen - 9)
                Texto3 = Numero.Substring(numlen - 9, 3)
                Texto2 = Numero.Substring(numlen - 6, 3)
                Texto1 = Microsoft.VisualBasic.Right(Numero, 3)

        End Select


        ' Walks the groups from the highest (Pri) down to the units group, so the words come out
        ' in reading order.
        For Seg = Pri To 1 Step -1
            Select Case Seg - 1
                Case 3
                    num = Texto4
                Case 2
                    num = Texto3
                Case 1
                    num = Texto2
                Case 0
                    num = Texto1
            End Select
            ' Ter is the group's digit count, 1 to 3. Cua is reset for each group and is set to 1
            ' only when the tens digit is zero, which suppresses the "Y" before the units.
            Ter = Microsoft.VisualBasic.Len(num) : Cua = 0 'strg longitud

            ' All-zero groups are skipped along with their scale word (a zero millions group's
            ' "MILLONES" is added by the group above it), so 0 returns an empty string apart from
            ' any cents.
            If Microsoft.VisualBasic.Val(num) <> 0 Then
                ' I - 1 is the digit's position from the right (2 hundreds, 1 tens, 0 units), so a
                ' short leading group starts at tens or units. Each case either continues to the
                ' next digit or jumps to salir_si once the rest of the group is zero or already
                ' spelled.
                For I = Ter To 1 Step -1 ' inicio for texto 1
                    Select Case I - 1
                            '--------------------------------------------------------'
                        Case 2
                            ' Exactly 100 reads "CIEN", and other hundreds use the Cien table. For
                            ' example, 105 gives "CIENTO " then "CINCO " with no "Y", because its
                            ' zero tens digit sets Cua.
                            If Val(num) = 100 Then
                                texto = texto + "CIEN "
                                GoTo salir_si
                            Else
                                texto = texto + (Cien(CInt(Val(num.Substring(0, 1)))))
                            End If
                            If num.Substring(1, 2) = "00" Then
                                GoTo salir_si
                            Else
                                Continue For
                            End If
                            '--------------------------------------------------------'
                        Case 1
                            ' The tens digit is taken counting from the end, so two-digit groups
                            ' work too. 11 to 15 are single words from Millon and end the group.
                            ' Other tens use Decena and go on to the units unless the units digit
                            ' is 0, so 16 gives "DIEZ Y SEIS " and 30 gives "TREINTA ".
                            If ((Val(num.Substring(Ter - 2, 1)) <> 0)) Then
                                If (Val(num.Substring(Ter - 2, 2)) > 10 And Val(num.Substring(Ter - 2, 2)) < 16) Then
                                    texto = texto + (Millon(CInt(Val(num.Substring(Ter - 2, 2)))))
                                    GoTo salir_si
                                Else
                                    texto = texto + (Decena(CInt(Val(num.Substring(Ter - 2, 1)))))
                                    If (num.Substring(Ter - 1, 1) = "0") Then
                                        GoTo salir_si
                                    Else
                                        Continue For
                                    End If
                                End If
                            Else

                                Cua = 1
                            End If ' val(strg)<> 0
                        Case 0 ' caso 0
                            '--------------------------------------------------------'
                            If (Val(num) > 9) And Cua = 0 Then
                                texto = texto + "Y "
                            End If
                            '--------------------------------------------------------'
                            If Val(num.Substring(Ter - 1, 1)) = 1 And Seg = 1 Then
                                ' A final 1 reads "UNO" only in the units group, while higher
                                ' groups keep "UN" before the scale word. For example, 21000 gives
                                ' "VEINTE Y UN MIL ".
                                texto = texto + "UNO "
                            Else
                                texto = texto + (Unidad(CInt(Val(num.Substring(Ter - 1, 1)))))
                            End If
                            '--------------------------------------------------------'
                    End Select
                Next ' fin for texto1
' Every path through a non-zero group reaches here to add its scale word. A millions group equal
' to 1 takes the singular, so 1000000 gives "UN MILLON ".
salir_si:
                If Seg = 4 And Val(num) = 1 Then
                    texto = texto + "MIL "
                Else
                    If Seg = 3 And Val(num) = 1 Then
                        texto = texto + "MILLON "
                    Else
                        texto = texto + (DeciMil(Seg))

                    End If
                End If
                ' The thousands of millions take "MILLONES" from the millions group; when that group
                ' is zero it is skipped, so they add it here, e.g. 1000000000 reads "UN MIL MILLONES".
                If Seg = 4 And Val(Texto3) = 0 Then
                    texto = texto + (DeciMil(3))
                End If

            End If

        Next 'Fon_For de papa

        ' Whole numbers get no "CON" part. The fraction times 100 is rounded by Math.Round, which
        ' sends halves to even: 12.345 gives 34.5, then 34, spelled by NumeroaLetras after "DOCE
        ' CON ".
        If (mnum <> Int(mnum)) Then
            mnum = (mnum - Int(mnum)) * 100
            mnum = Math.Round(mnum, 0)
            texto = texto & "CON " & (NumeroaLetras(mnum))
        End If

        Return (texto)

    End Function


    ''' <summary>
    ''' Removes leading and trailing white space; passing Nothing raises a NullReferenceException.
    ''' </summary>
    Shared Function AllTrim(ByVal MiCadena As String) As String
        Return MiCadena.Trim()
    End Function

    ''' <summary>
    ''' Returns mIva unchanged when it already has columns. If it has none, or reading its columns
    ''' throws (for example on Nothing), it is replaced by a new "IVA" table with Codigo, NumIVA,
    ''' Descripcion, Importe and Impuesto columns, and the ByRef parameter hands that table back to
    ''' the caller's variable.
    ''' </summary>
    Function MakeTableMIVA(ByRef mIva As System.Data.DataTable) As System.Data.DataTable
        Dim Creartabla As Boolean
        Try
            If mIva.Columns.Count > 0 Then
                Creartabla = False
            Else
                Creartabla = True
            End If
        Catch ex As Exception
            Creartabla = True
        End Try

        If Creartabla = True Then
            mIva = New DataTable("IVA")
            mIva = New DataTable("IVA")

            Dim V1 As New DataColumn("Codigo", GetType(Integer))
            mIva.Columns.Add(V1)

            Dim V2 As New DataColumn("NumIVA", GetType(String))
            mIva.Columns.Add(V2)

            Dim V3 As New DataColumn("Descripcion", GetType(String))
            mIva.Columns.Add(V3)

            Dim V4 As New DataColumn("Importe", GetType(Decimal))
            mIva.Columns.Add(V4)

            Dim V5 As New DataColumn("Impuesto", GetType(Decimal))
            mIva.Columns.Add(V5)
        End If

        Return mIva
    End Function

    ''' <summary>
    ''' Returns "0" when the code exists and its description has been filled in. Otherwise it
    ''' returns a message for the caller and moves focus back to the code box. The lookup runs only
    ''' while BotonGrabar is enabled and the code is not blank; with the button disabled, "Debe
    ''' cargar un codigo" is returned even for a filled box.
    ''' </summary>
    Function validacion_codigo_dgtabla_dependiente(ByRef BotonGrabar As Button, ByRef textbox_codigo As TextBox, ByRef Text_descripcion As TextBox, ByVal nombre_campo_codigo As String, ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String, ByVal campo_buscado As String, ByVal codigo_empresa As String) As String
        Dim mibd As New Funcion
        Dim Mensaje As String = "0"

        If BotonGrabar.Enabled = True And textbox_codigo.Text.Trim <> "" Then
            ' Validar_Tabla's result stays in the code box's Tag after the call. A Tag equal to 0
            ' is treated as a missing code and clears the description box.
            textbox_codigo.Tag = mibd.Validar_Tabla(nombre_campo_codigo, nombre_tabla, campo_buscado, textbox_codigo.Text, codigo_empresa)

            If textbox_codigo.Tag = 0 Then
                Mensaje = "Codigo No Existe!!!"
                Text_descripcion.Text = ""
                textbox_codigo.Focus()
            Else
                Text_descripcion.Text = mibd.Descripcion_Tabla(nombre_campo_descripcion, nombre_tabla, campo_buscado, textbox_codigo.Text, codigo_empresa)
            End If
        Else
            Mensaje = "Debe cargar un codigo"
            textbox_codigo.Focus()
        End If

        If Mensaje.Trim.Length = 0 Then Mensaje = "0"

        validacion_codigo_dgtabla_dependiente = Mensaje
    End Function

End Class
