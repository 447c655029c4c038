' Handles keyboard entry for the asset characteristic fields of the ActivoFijo form. Up, Down and
' Enter move focus along a fixed chain: TextBox12, 13, 14, 15, 25, 18, 19, 21, 22, 23, 24, 20,
' then cmdGrabar. Pressing * in a lookup box opens Buscar_Tabla and copies the chosen row from the
' shared Campo_clave_tablas, Campo_numero_tablas and Campo_descripcion_tablas fields into the box
' and its label. When a lookup box loses focus while cmdGrabar is enabled, its code is upper-cased
' and resolved through sentFuncion for the company in Principal.EmpCodigo, and the numeric key is
' left in Tag. TextBox24 takes a date typed as digits, with slashes added automatically.
Imports System.Windows

Imports System.Math
Imports vb = Microsoft.VisualBasic
Imports System.Data.OleDb

Partial Public Class ActivoFijo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Table built by maketableActivoFijo with a single Long column, codActivoFijo. It stays
    ''' Nothing until that method runs, and each run replaces it with a new, empty table.
    ''' </summary>
    Public detActivoFijo As DataTable

    ''' <summary>
    ''' KeyDown handles only the arrow keys: Up returns to TextBox11 and Down moves to TextBox13.
    ''' Enter is handled in KeyPress, because it arrives there as character 13.
    ''' </summary>
    Private Sub TextBox12_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox12.KeyDown
        If e.KeyCode = Keys.Up Then TextBox11.Focus()
        If e.KeyCode = Keys.Down Then TextBox13.Focus()
    End Sub

    Private Sub TextBox12_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox12.KeyPress

        ' Enter (13) advances to TextBox13, and a null character (0) is swallowed. Other
        ' characters are typed normally, and this box has no * search.
        Dim key As Short = Asc(e.KeyChar)
        If key = 13 Then TextBox13.Focus()
        If key = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox13_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox13.KeyDown
        If e.KeyCode = Keys.Up Then TextBox12.Focus()
        If e.KeyCode = Keys.Down Then TextBox14.Focus()
    End Sub

    Private Sub TextBox13_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox13.KeyPress

        Dim key As Short = Asc(e.KeyChar)
        If key = 13 Then TextBox14.Focus()
        ' An asterisk (42) opens the MATERIAL search instead of being typed. Buscar_Tabla gets the
        ' table, the trimmed description expression, the code and key columns, and the dialog
        ' title. Its outcome is read afterwards from the shared Campo_clave_tablas,
        ' Campo_numero_tablas and Campo_descripcion_tablas fields.
        If key = 42 Then
            Buscar_Tabla("MATERIAL", "RTRIM(DESMATERIAL)", "CODMATERIAL", "NUMMATERIAL", "Buscar Material", "", "", "", "", "", "", "", "", "", "", "", "")
            ' A key of zero means the search produced no row, so the box, its Tag and Label41 keep
            ' what they held. Otherwise Tag gets the numeric key, Text gets the code and the label
            ' gets the description.
            If Campo_clave_tablas <> 0 Then
                TextBox13.Tag = Campo_clave_tablas
                TextBox13.Text = Campo_numero_tablas
                Label41.Text = Campo_descripcion_tablas
            End If
            ' Setting Handled keeps the asterisk itself out of the box, so the box holds exactly
            ' the code the search wrote.
            e.Handled = True
        End If
        If key = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox14_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox14.KeyDown
        If e.KeyCode = Keys.Up Then TextBox13.Focus()
        If e.KeyCode = Keys.Down Then TextBox15.Focus()
    End Sub

    Private Sub TextBox14_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox14.KeyPress

        Dim key As Short = Asc(e.KeyChar)
        If key = 13 Then TextBox15.Focus()
        ' Same pattern as TextBox13, against COLORACTIVO, writing the description to Label42 when
        ' the key is nonzero.
        If key = 42 Then
            Buscar_Tabla("COLORACTIVO", "RTRIM(DESCOLORACTIVO)", "CODCOLORACTIVO", "NUMCOLORACTIVO", "Buscar Color", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox14.Tag = Campo_clave_tablas
                TextBox14.Text = Campo_numero_tablas
                Label42.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If key = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox15_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox15.KeyDown
        If e.KeyCode = Keys.Up Then TextBox14.Focus()
        If e.KeyCode = Keys.Down Then TextBox25.Focus()
    End Sub

    Private Sub TextBox15_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox15.KeyPress

        Dim key As Short = Asc(e.KeyChar)
        ' Enter and Down both go to TextBox25, so moving forward passes over TextBox16. TextBox16
        ' is entered going back, with Up from TextBox18.
        If key = 13 Then TextBox25.Focus()
        ' Searches MARCA and fills Label45 only when the returned key is nonzero.
        If key = 42 Then
            Buscar_Tabla("MARCA", "RTRIM(DESMARCA)", "CODMARCA", "NUMMARCA", "Buscar Marca", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox15.Tag = Campo_clave_tablas
                TextBox15.Text = Campo_numero_tablas
                Label45.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If key = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Up goes to TextBox15 and Down to TextBox18, even though TextBox15 itself leads forward to
    ''' TextBox25.
    ''' </summary>
    Private Sub TextBox16_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox16.KeyDown
        If e.KeyCode = Keys.Up Then TextBox15.Focus()
        If e.KeyCode = Keys.Down Then TextBox18.Focus()
    End Sub

    Private Sub TextBox16_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox16.KeyPress

        Dim key As Short = Asc(e.KeyChar)
        If key = 13 Then TextBox18.Focus()
        ' Searches MODELOACTIVO and writes the description to Label43. Apart from the table and
        ' columns, the call has the same shape as the other searches.
        If key = 42 Then
            Buscar_Tabla("MODELOACTIVO", "RTRIM(DESMODELOACTIVO)", "CODMODELOACTIVO", "NUMMODELOACTIVO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox16.Tag = Campo_clave_tablas
                TextBox16.Text = Campo_numero_tablas
                Label43.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If key = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox18_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox18.KeyDown
        ' Up leads back to TextBox16, not TextBox25, and Down leads to TextBox19.
        If e.KeyCode = Keys.Up Then TextBox16.Focus()
        If e.KeyCode = Keys.Down Then TextBox19.Focus()
    End Sub

    Private Sub TextBox18_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox18.KeyPress

        ' TextBox18 has no * search and an empty Validated handler, so its text is free-form and
        ' is never checked against a table.
        Dim key As Short = Asc(e.KeyChar)
        If key = 13 Then TextBox19.Focus()
        If key = 0 Then e.Handled = True

    End Sub
    Private Sub TextBox19_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox19.KeyDown
        If e.KeyCode = Keys.Up Then TextBox18.Focus()
        If e.KeyCode = Keys.Down Then TextBox21.Focus()
    End Sub

    Private Sub TextBox19_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox19.KeyPress

        Dim key As Short = Asc(e.KeyChar)
        If key = 13 Then TextBox21.Focus()
        ' Searches ESTADOPRODUCTO and fills Label46 when the returned key is nonzero.
        If key = 42 Then
            Buscar_Tabla("ESTADOPRODUCTO", "RTRIM(DESESTADOPRODUCTO)", "CODESTADOPRODUCTO", "NUMESTADOPRODUCTO", "Buscar Estado de Producto", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox19.Tag = Campo_clave_tablas
                TextBox19.Text = Campo_numero_tablas
                Label46.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If key = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox20_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox20.KeyDown
        ' This is the last field of the chain: Up returns to TextBox24, and both Down and Enter
        ' hand focus to cmdGrabar.
        If e.KeyCode = Keys.Up Then TextBox24.Focus()
        If e.KeyCode = Keys.Down Then cmdGrabar.Focus()
    End Sub

    Private Sub TextBox20_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox20.KeyPress

        Dim key As Short = Asc(e.KeyChar)
        If key = 13 Then cmdGrabar.Focus()
        If key = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox21_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox21.KeyDown
        If e.KeyCode = Keys.Up Then TextBox19.Focus()
        If e.KeyCode = Keys.Down Then TextBox22.Focus()
    End Sub

    Private Sub TextBox21_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox21.KeyPress

        Dim key As Short = Asc(e.KeyChar)
        If key = 13 Then TextBox22.Focus()
        If key = 0 Then e.Handled = True
        ' Searches SUCURSAL and fills Label47. The null-character check runs both before and after
        ' this block, and this block only runs for 42, so the order of the checks does not change
        ' the result.
        If key = 42 Then
            Buscar_Tabla("SUCURSAL", "RTRIM(DESSUCURSAL)", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox21.Tag = Campo_clave_tablas
                TextBox21.Text = Campo_numero_tablas
                Label47.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If key = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox22_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox22.KeyDown
        If e.KeyCode = Keys.Up Then TextBox21.Focus()
        If e.KeyCode = Keys.Down Then TextBox23.Focus()
    End Sub

    Private Sub TextBox22_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox22.KeyPress

        Dim key As Short = Asc(e.KeyChar)
        If key = 13 Then TextBox23.Focus()
        If key = 42 Then
            ' Searches PISO and fills Label44 when the returned key is nonzero.
            Buscar_Tabla("PISO", "RTRIM(DESPISO)", "CODPISO", "NUMPISO", "Buscar Piso", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox22.Tag = Campo_clave_tablas
                TextBox22.Text = Campo_numero_tablas
                Label44.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If key = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox23_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox23.KeyDown

        If e.KeyCode = Keys.Up Then TextBox22.Focus()
        If e.KeyCode = Keys.Down Then TextBox24.Focus()
    End Sub

    Private Sub TextBox23_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox23.KeyPress

        Dim key As Short = Asc(e.KeyChar)
        If key = 13 Then TextBox24.Focus()
        If key = 0 Then e.Handled = True
        If key = 42 Then
            ' Searches DEPARTAMENTOEMPRESA, matching on CODDEPARTAMENTO, and fills Label48.
            Buscar_Tabla("DEPARTAMENTOEMPRESA", "RTRIM(DESDEPARTAMENTO)", "CODDEPARTAMENTO", "NUMDEPARTAMENTO", "Buscar Ubicacion", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox23.Tag = Campo_clave_tablas
                TextBox23.Text = Campo_numero_tablas
                Label48.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If key = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox24_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox24.KeyDown
        If e.KeyCode = Keys.Up Then TextBox23.Focus()
        ' Down from the date box goes to TextBox20, so the date is the second-to-last stop before
        ' cmdGrabar.
        If e.KeyCode = Keys.Down Then TextBox20.Focus()
    End Sub

    Private Sub TextBox24_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox24.KeyPress

        Dim key As Short = Asc(e.KeyChar)
        Dim Letra As String
        ' Only digits, the slash, backspace (8), Enter (13) and the asterisk pass. InStr returns 0
        ' for any other character, which is turned into key 0 and swallowed further down. Typing a
        ' letter, for instance, leaves the box unchanged.
        Letra = "0123456789/" & Chr(8) & Chr(13) & "*"
        If InStr(Letra, Chr(key)) = 0 Then
            key = 0
        End If

        ' The slash is appended before the typed character is inserted, so typing 1 2 3 4 5 6
        ' gives 12/34/56. Backspace, a typed slash, Enter and rejected keys add none at length
        ' 2 or 5.
        If key <> 8 And key <> 47 And key <> 13 And key <> 0 And (TextBox24.Text.Length = 2 Or TextBox24.Text.Length = 5) Then
            TextBox24.AppendText("/")
        End If
        ' Enter moves on to TextBox20. The date typed so far is reformatted by TextBox24_Validated
        ' when focus leaves the box.
        If key = 13 Then TextBox20.Focus()
        If key = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Runs only while cmdGrabar is enabled, and only for a non-blank box. A blank box keeps its
    ''' old Tag and Label39. The code is upper-cased and resolved to its numeric key with
    ''' Validar_Tabla against CATEGORIAACTIVO for the current company. That key is stored in Tag
    ''' before it is tested, so an unknown code leaves Tag at 0.
    ''' </summary>
    Private Sub TextBox10_Validated(sender As Object, e As EventArgs) Handles TextBox10.Validated
        If cmdGrabar.Enabled Then
            Dim NumItem As Long
            Dim DesItem As String
            If TextBox10.Text.Trim <> "" Then
                TextBox10.Text = TextBox10.Text.ToUpper
                ' The label is cleared first, so a failed lookup never leaves the description of a
                ' previous code on screen.
                Label39.Text = ""
                NumItem = sentFuncion.Validar_Tabla("CODCATEGORIAACTIVO", "CATEGORIAACTIVO", "NUMCATEGORIAACTIVO", TextBox10.Text, Principal.EmpCodigo)
                TextBox10.Tag = NumItem
                ' Zero is the not-found result: the message is shown and focus is pulled back so
                ' the user can correct the code. Otherwise Descripcion_Tabla fetches the trimmed
                ' description for the same code and company.
                If NumItem = 0 Then
                    Mensaje("Codigo no existe...Verifique!!!")

                    TextBox10.Focus()
                Else
                    DesItem = sentFuncion.Descripcion_Tabla("RTRIM(DESCATEGORIAACTIVO)", "CATEGORIAACTIVO", "NUMCATEGORIAACTIVO", TextBox10.Text, Principal.EmpCodigo)
                    Label39.Text = DesItem
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same check as TextBox10, against SUBCATEGORIAACTIVO, with the description going to Label40.
    ''' </summary>
    Private Sub TextBox11_Validated(sender As Object, e As EventArgs) Handles TextBox11.Validated
        If cmdGrabar.Enabled Then
            Dim NumItem As Long
            Dim DesItem As String
            If TextBox11.Text.Trim <> "" Then
                TextBox11.Text = TextBox11.Text.ToUpper
                Label40.Text = ""
                NumItem = sentFuncion.Validar_Tabla("CODSUBCATEGORIAACTIVO", "SUBCATEGORIAACTIVO", "NUMSUBCATEGORIAACTIVO", TextBox11.Text, Principal.EmpCodigo)
                TextBox11.Tag = NumItem
                If NumItem = 0 Then
                    Mensaje("Codigo no existe...Verifique!!!")

                    TextBox11.Focus()
                Else
                    DesItem = sentFuncion.Descripcion_Tabla("RTRIM(DESSUBCATEGORIAACTIVO)", "SUBCATEGORIAACTIVO", "NUMSUBCATEGORIAACTIVO", TextBox11.Text, Principal.EmpCodigo)
                    Label40.Text = DesItem
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Also runs after a * search, so the key is recomputed from whatever code is in the box when
    ''' focus leaves. A code edited after the search is the one that ends up in Tag.
    ''' </summary>
    Private Sub TextBox13_Validated(sender As Object, e As EventArgs) Handles TextBox13.Validated
        If cmdGrabar.Enabled Then
            Dim NumItem As Long
            Dim DesItem As String
            If TextBox13.Text.Trim <> "" Then
                TextBox13.Text = TextBox13.Text.ToUpper
                Label41.Text = ""
                NumItem = sentFuncion.Validar_Tabla("CODMATERIAL", "MATERIAL", "NUMMATERIAL", TextBox13.Text, Principal.EmpCodigo)
                TextBox13.Tag = NumItem
                If NumItem = 0 Then
                    Mensaje("Codigo no existe...Verifique!!!")

                    TextBox13.Focus()
                Else
                    DesItem = sentFuncion.Descripcion_Tabla("RTRIM(DESMATERIAL)", "MATERIAL", "NUMMATERIAL", TextBox13.Text, Principal.EmpCodigo)
                    Label41.Text = DesItem
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same check against COLORACTIVO; the description goes to Label42.
    ''' </summary>
    Private Sub TextBox14_Validated(sender As Object, e As EventArgs) Handles TextBox14.Validated
        If cmdGrabar.Enabled Then
            Dim NumItem As Long
            Dim DesItem As String
            If TextBox14.Text.Trim <> "" Then
                TextBox14.Text = TextBox14.Text.ToUpper
                Label42.Text = ""
                NumItem = sentFuncion.Validar_Tabla("CODCOLORACTIVO", "COLORACTIVO", "NUMCOLORACTIVO", TextBox14.Text, Principal.EmpCodigo)
                TextBox14.Tag = NumItem
                If NumItem = 0 Then
                    Mensaje("Codigo no existe...Verifique!!!")

                    TextBox14.Focus()
                Else
                    DesItem = sentFuncion.Descripcion_Tabla("RTRIM(DESCOLORACTIVO)", "COLORACTIVO", "NUMCOLORACTIVO", TextBox14.Text, Principal.EmpCodigo)
                    Label42.Text = DesItem
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same check against MARCA; the description goes to Label45.
    ''' </summary>
    Private Sub TextBox15_Validated(sender As Object, e As EventArgs) Handles TextBox15.Validated
        If cmdGrabar.Enabled Then
            Dim NumItem As Long
            Dim DesItem As String
            If TextBox15.Text.Trim <> "" Then
                TextBox15.Text = TextBox15.Text.ToUpper
                Label45.Text = ""
                NumItem = sentFuncion.Validar_Tabla("CODMARCA", "MARCA", "NUMMARCA", TextBox15.Text, Principal.EmpCodigo)
                TextBox15.Tag = NumItem
                If NumItem = 0 Then
                    Mensaje("Codigo no existe...Verifique!!!")

                    TextBox15.Focus()
                Else
                    DesItem = sentFuncion.Descripcion_Tabla("RTRIM(DESMARCA)", "MARCA", "NUMMARCA", TextBox15.Text, Principal.EmpCodigo)
                    Label45.Text = DesItem
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same check against MODELOACTIVO; the description goes to Label43.
    ''' </summary>
    Private Sub TextBox16_Validated(sender As Object, e As EventArgs) Handles TextBox16.Validated
        If cmdGrabar.Enabled Then
            Dim NumItem As Long
            Dim DesItem As String
            If TextBox16.Text.Trim <> "" Then
                TextBox16.Text = TextBox16.Text.ToUpper
                Label43.Text = ""
                NumItem = sentFuncion.Validar_Tabla("CODMODELOACTIVO", "MODELOACTIVO", "NUMMODELOACTIVO", TextBox16.Text, Principal.EmpCodigo)
                TextBox16.Tag = NumItem
                If NumItem = 0 Then
                    Mensaje("Codigo no existe...Verifique!!!")

                    TextBox16.Focus()
                Else
                    DesItem = sentFuncion.Descripcion_Tabla("RTRIM(DESMODELOACTIVO)", "MODELOACTIVO", "NUMMODELOACTIVO", TextBox16.Text, Principal.EmpCodigo)
                    Label43.Text = DesItem
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same check against PISO; the description goes to Label44. The repeated blank test gives the
    ''' same outcome as a single one.
    ''' </summary>
    Private Sub TextBox22_Validated(sender As Object, e As EventArgs) Handles TextBox22.Validated
        If cmdGrabar.Enabled Then
            Dim NumItem As Long
            Dim DesItem As String
            If TextBox22.Text.Trim <> "" Then
                If TextBox22.Text.Trim <> "" Then
                    TextBox22.Text = TextBox22.Text.ToUpper
                    Label44.Text = ""
                    NumItem = sentFuncion.Validar_Tabla("CODPISO", "PISO", "NUMPISO", TextBox22.Text, Principal.EmpCodigo)
                    TextBox22.Tag = NumItem
                    If NumItem = 0 Then
                        Mensaje("Codigo no existe...Verifique!!!")

                        TextBox22.Focus()
                    Else
                        DesItem = sentFuncion.Descripcion_Tabla("RTRIM(DESPISO)", "PISO", "NUMPISO", TextBox22.Text, Principal.EmpCodigo)
                        Label44.Text = DesItem
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same check against ESTADOPRODUCTO; the description goes to Label46.
    ''' </summary>
    Private Sub TextBox19_Validated(sender As Object, e As EventArgs) Handles TextBox19.Validated
        If cmdGrabar.Enabled Then
            Dim NumItem As Long
            Dim DesItem As String
            If TextBox19.Text.Trim <> "" Then
                TextBox19.Text = TextBox19.Text.ToUpper
                Label46.Text = ""
                NumItem = sentFuncion.Validar_Tabla("CODESTADOPRODUCTO", "ESTADOPRODUCTO", "NUMESTADOPRODUCTO", TextBox19.Text, Principal.EmpCodigo)
                TextBox19.Tag = NumItem
                If NumItem = 0 Then
                    Mensaje("Codigo no existe...Verifique!!!")
                    TextBox19.Focus()
                Else
                    DesItem = sentFuncion.Descripcion_Tabla("RTRIM(DESESTADOPRODUCTO)", "ESTADOPRODUCTO", "NUMESTADOPRODUCTO", TextBox19.Text, Principal.EmpCodigo)
                    Label46.Text = DesItem
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same check against SUCURSAL; the description goes to Label47.
    ''' </summary>
    Private Sub TextBox21_Validated(sender As Object, e As EventArgs) Handles TextBox21.Validated
        If cmdGrabar.Enabled Then
            Dim NumItem As Long
            Dim DesItem As String
            If TextBox21.Text.Trim <> "" Then
                TextBox21.Text = TextBox21.Text.ToUpper
                Label47.Text = ""
                NumItem = sentFuncion.Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", TextBox21.Text, Principal.EmpCodigo)
                TextBox21.Tag = NumItem
                If NumItem = 0 Then
                    Mensaje("Codigo no existe...Verifique!!!")

                    TextBox21.Focus()
                Else
                    DesItem = sentFuncion.Descripcion_Tabla("RTRIM(DESSUCURSAL)", "SUCURSAL", "NUMSUCURSAL", TextBox21.Text, Principal.EmpCodigo)
                    Label47.Text = DesItem
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same check against DEPARTAMENTOEMPRESA by CODDEPARTAMENTO; the description goes to Label48.
    ''' </summary>
    Private Sub TextBox23_Validated(sender As Object, e As EventArgs) Handles TextBox23.Validated
        If cmdGrabar.Enabled Then
            Dim NumItem As Long
            Dim DesItem As String
            If TextBox23.Text.Trim <> "" Then
                TextBox23.Text = TextBox23.Text.ToUpper
                Label48.Text = ""
                NumItem = sentFuncion.Validar_Tabla("CODDEPARTAMENTO", "DEPARTAMENTOEMPRESA", "NUMDEPARTAMENTO", TextBox23.Text, Principal.EmpCodigo)
                TextBox23.Tag = NumItem
                If NumItem = 0 Then
                    Mensaje("Codigo no existe...Verifique!!!")

                    TextBox23.Focus()
                Else
                    DesItem = sentFuncion.Descripcion_Tabla("RTRIM(DESDEPARTAMENTO)", "DEPARTAMENTOEMPRESA", "NUMDEPARTAMENTO", TextBox23.Text, Principal.EmpCodigo)
                    Label48.Text = DesItem
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Text that IsDate accepts is parsed with CDate and written back by implicit conversion, which
    ''' renders it in the current culture's short date form. With a dd/MM/yyyy culture, 05/03/24
    ''' becomes 05/03/2024. Text that is not a date is left as typed, with no message and no
    ''' refocus, unlike the code boxes.
    ''' </summary>
    Private Sub TextBox24_Validated(sender As Object, e As EventArgs) Handles TextBox24.Validated
        If cmdGrabar.Enabled Then
            Dim Fecha As Date
            If IsDate(TextBox24.Text) Then
                Fecha = CDate(TextBox24.Text)
                TextBox24.Text = Fecha
            End If
        End If
    End Sub

    ''' <summary>
    ''' TextBox12 and TextBox18 hold free text, so no code or description check applies when they
    ''' lose focus.
    ''' </summary>
    Private Sub TextBox12_Validated(sender As Object, e As EventArgs) Handles TextBox12.Validated

    End Sub

    Private Sub TextBox18_Validated(sender As Object, e As EventArgs) Handles TextBox18.Validated

    End Sub

    ''' <summary>
    ''' These change handlers have empty bodies, so typing triggers no lookup; resolution waits for
    ''' the Validated handlers.
    ''' </summary>
    Private Sub TextBox10_TextChanged(sender As Object, e As EventArgs) Handles TextBox10.TextChanged

    End Sub

    Private Sub TextBox19_TextChanged(sender As Object, e As EventArgs) Handles TextBox19.TextChanged

    End Sub
    Private Sub TextBox23_TextChanged(sender As Object, e As EventArgs) Handles TextBox23.TextChanged

    End Sub

    Private Sub TextBox23_TextAlignChanged(sender As Object, e As EventArgs) Handles TextBox23.TextAlignChanged

    End Sub

    ''' <summary>
    ''' TextBox25 sits between TextBox15 and TextBox18: Up leads to TextBox15, and Down and Enter
    ''' lead to TextBox18.
    ''' </summary>
    Private Sub TextBox25_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox25.KeyDown
        If e.KeyCode = Keys.Up Then TextBox15.Focus()
        If e.KeyCode = Keys.Down Then TextBox18.Focus()
    End Sub

    Private Sub TextBox25_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox25.KeyPress
        ' There is no * search here; only Enter and the null character are acted on.
        Dim key As Short = Asc(e.KeyChar)

        If key = 13 Then TextBox18.Focus()
        If key = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Rebuilds detActivoFijo as a new DataTable named ActivoFijo with one Long column,
    ''' codActivoFijo. Any rows in the previous table are dropped along with it.
    ''' </summary>
    Private Sub maketableActivoFijo()
        detActivoFijo = New DataTable("ActivoFijo")

        Dim c1 As New DataColumn("codActivoFijo", GetType(Long))
        detActivoFijo.Columns.Add(c1)
    End Sub


    ''' <summary>
    ''' Setting DialogResult to OK before closing means a caller that opened the form with
    ''' ShowDialog receives OK as the result.
    ''' </summary>
    Private Sub cmdAceptar_Click(sender As Object, e As EventArgs) Handles cmdAceptar.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

End Class
