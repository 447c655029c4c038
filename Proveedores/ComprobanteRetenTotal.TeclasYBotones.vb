' Keyboard and field-level behaviour for the ComprobanteRetenTotal form. Arrow keys move focus
' between neighbouring fields, Enter moves to the next field in a fixed order, and '*' opens the
' lookup for currency or voucher type. Validated handlers check codes against the MONEDA and
' TIPOCOMPROBANTE tables and keep the found code in each box's Tag. Other handlers convert the
' amounts and the dtCompras rows by the exchange rate, compute the retention from the IVA
' percentage, and build the next voucher number inside the range stored in DETPC for this branch
' and machine. The toolbar buttons only delegate to the form's own routines.
Imports BD.SentenciasSQL
Imports MODULO_AUDITORIA.SentAuditoria
Imports TxtMoneda
Imports Funcion
Imports funciones_excel

Partial Public Class ComprobanteRetenTotal
    Inherits System.Windows.Forms.Form
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown

        ' KeyCode values 38, 40, 39 and 37 are the Up, Down, Right and Left arrow keys, and each
        ' one moves focus to a fixed neighbouring field.
        Select Case e.KeyCode
            Case 38
                TextBox18.Focus()
            Case 40
                TextBox9.Focus()
            Case 39
                TxtMoneda14.Focus()
            Case 37
                TextBox12.Focus()
        End Select

    End Sub
    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        Select Case e.KeyCode

            Case 38
                TextBox6.Focus()
            Case 40
                TextBox13.Focus()
        End Select

    End Sub
    Private Sub TextBox13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        Select Case e.KeyCode

            Case 38
                TextBox9.Focus()
            Case 39
                TextBox14.Focus()
        End Select

    End Sub
    Private Sub TextBox18_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox18.KeyPress
        Dim ct As Short
        ' The character is reduced to its code: 42 is '*', which opens the currency lookup, and 13
        ' is Enter, which moves on to the rate box TxtMoneda18.
        ct = Asc(e.KeyChar)
        If ct = 42 Then
            Dim ds As New DataSet

            ' The lookup dialog leaves the key of the chosen currency in
            ' MdBuscador.Campo_clave_tablas, which the next lines read.
            MdBuscador.Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "")
            TextBox18.DataBindings.Clear()
            ds.Dispose()
            ds.Clear()
            ' Val turns the chosen key into a number, so an empty or cancelled choice becomes 0;
            ' the returned row's NUMCODIGO column is then bound to the box's text.
            ds = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(MdBuscador.Campo_clave_tablas), EmpCodigo)
            TextBox18.DataBindings.Add(New Binding("Text", ds, "Table.NUMCODIGO"))
            TextBox18.Text = TextBox18.Text.Trim
            ' MonedaCotizacion runs only after the new code is showing in the box.
            MonedaCotizacion()
            ' Marking the key handled keeps the '*' itself out of the text.
            e.Handled = True
        End If

        If ct = 13 Then
            TxtMoneda18.Focus()
        End If

        ' In this handler ct is 0 only for a null character, which is swallowed.
        If ct = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox18_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox18.Validated
        Dim mon As String
        ' The code is checked only in edit mode, that is, while cmdGrabar is enabled and its
        ' caption reads "&Grabar".
        If cmdGrabar.Enabled Then
            If cmdGrabar.Text = "&Grabar" Then
                TextBox18.Text = (TextBox18.Text).ToUpper
                TextBox18.Text = (TextBox18.Text).ToUpper
                ' The Tag keeps the CODMONEDA that Validar_Tabla returns; 0 means no currency has
                ' that number for this company, and focus goes back to the box.
                TextBox18.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox18.Text, EmpCodigo)
                If TextBox18.Tag = 0 Then
                    Mensaje("Codigo no existe...Verifique!!!")
                    TextBox18.Focus()
                Else
                    mon = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox18.Text, EmpCodigo)
                    ' decimalmoneda and MonedaCotizacion run only when the code exists, in this
                    ' order.
                    decimalmoneda()
                    MonedaCotizacion()
                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' Each toolbar button below calls a single routine of the form and adds no logic of its own.
    ''' </summary>
    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub
    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub

    Private Sub cmdReporte_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReporte.Click
        InformeRetenFact()
    End Sub
    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub
    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub
    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub
    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub
    Private Sub cmdbuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdbuscar.Click
        BUSCAR()
    End Sub
    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub
    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub
    Private Sub TxtMoneda18_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda18.KeyPress
        Dim ct As Short
        ct = Asc(e.KeyChar)
        ' Enter moves on from the rate to TxtMoneda17; a null character is swallowed.
        If ct = 13 Then
            TxtMoneda17.Focus()
        End If
        If ct = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Divides every amount by the exchange rate in TxtMoneda18, rounded to candecimales. For
    ''' example, 7,500,000 at a rate of 7,500 with 2 decimals gives 1000.00.
    ''' Only a rate not yet applied (typed, or set by the currency's lookup: Modified) divides them,
    ''' once: leaving the box again with the same rate leaves the amounts as they are.
    ''' </summary>
    Private Sub TxtMoneda18_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda18.Validated
        Dim cotizacion As Decimal
        Dim Unidown As Decimal
        Dim filas, i As Integer
        filas = dtCompras.Rows.Count
        ' Modified is cleared before any division, so validating the box again without changing
        ' the rate returns here and divides nothing twice.
        If Not TxtMoneda18.Modified Then Exit Sub
        TxtMoneda18.Modified = False
        ' A total that is 0 is left untouched, so only non-zero totals are divided.
        If TxtMoneda2.Text <> 0 Then
            cotizacion = 0
            cotizacion = Math.Round(TxtMoneda2.Text / TxtMoneda18.Text, candecimales)
            TxtMoneda2.Text = cotizacion
            ' TextoSQL receives the rounded value that was just written into the box.
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        End If
        If TxtMoneda3.Text <> 0 Then
            cotizacion = 0
            cotizacion = Math.Round(TxtMoneda3.Text / TxtMoneda18.Text, candecimales)
            TxtMoneda3.Text = cotizacion
            TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        End If
        If TxtMoneda4.Text <> 0 Then
            cotizacion = 0
            cotizacion = Math.Round(TxtMoneda4.Text / TxtMoneda18.Text, candecimales)
            TxtMoneda4.Text = cotizacion
            TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        End If
        If TxtMoneda5.Text <> 0 Then
            cotizacion = 0
            cotizacion = Math.Round(TxtMoneda5.Text / TxtMoneda18.Text, candecimales)
            TxtMoneda5.Text = cotizacion
            TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        End If
        ' Every purchase row gets its TotalCompra, TotalIva and RetenCompra divided by the same
        ' rate, each rounded to candecimales.
        If dtCompras.Rows.Count <> 0 Then
            filas = dtCompras.Rows.Count
            ' The counter runs from 1, so each row is reached with index i - 1.
            For i = 1 To filas
                Unidown = 0
                cotizacion = dtCompras.Rows(i - 1)("TotalCompra")
                Unidown = Math.Round(cotizacion / TxtMoneda18.Text, candecimales)
                ' TxtMoneda12 serves as a scratch box: each quotient goes through it and its
                ' TextoSQL, and the box's text is what is written back to the row.
                TxtMoneda12.Text = 0
                TxtMoneda12.Text = Unidown
                TxtMoneda12.TextoSQL(TxtMoneda12.Text)
                dtCompras.Rows(i - 1)("TotalCompra") = TxtMoneda12.Text
                Unidown = 0
                cotizacion = 0
                cotizacion = dtCompras.Rows(i - 1)("TotalIva")
                Unidown = Math.Round(cotizacion / TxtMoneda18.Text, candecimales)
                TxtMoneda12.Text = 0
                TxtMoneda12.Text = Unidown
                TxtMoneda12.TextoSQL(TxtMoneda12.Text)
                dtCompras.Rows(i - 1)("TotalIva") = TxtMoneda12.Text
                Unidown = 0
                cotizacion = 0
                cotizacion = dtCompras.Rows(i - 1)("RetenCompra")
                Unidown = Math.Round(cotizacion / TxtMoneda18.Text, candecimales)
                TxtMoneda12.Text = 0
                TxtMoneda12.Text = Unidown
                TxtMoneda12.TextoSQL(TxtMoneda12.Text)
                dtCompras.Rows(i - 1)("RetenCompra") = TxtMoneda12.Text
            Next
        End If
        Dim tagx As Integer
        tagx = TextBox18.Tag
    End Sub

    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim ct As Short
        Dim t As Object
        ct = Asc(e.KeyChar)
        ' Only these characters are allowed: letters including ñ and accented vowels, digits, / &
        ' # @, backspace, Enter and space.
        t = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " "
        ' InStr returns 0 for a character outside the list, and that character is then swallowed
        ' below.
        If InStr(t, Chr(ct)) = 0 Then
            ct = 0
        End If
        If ct = 13 Then
            ' FlatCheckBox1 decides the next field: TxtMoneda6 when it is checked, otherwise the
            ' percentage box TxtMoneda10.
            If FlatCheckBox1.Checked Then
                TxtMoneda6.Focus()
            Else
                TxtMoneda10.Focus()
            End If
        End If

        If ct = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        Dim ct As Short
        ct = Asc(e.KeyChar)
        If ct = 13 Then
            TextBox14.Focus()
        End If

        If ct = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter in TextBox14 sends focus to the save button, the last stop of the Enter sequence that
    ''' runs through TextBox13.
    ''' </summary>
    Private Sub TextBox14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox14.KeyPress
        Dim ct As Short
        ct = Asc(e.KeyChar)
        If ct = 13 Then
            cmdGrabar.Focus()
        End If

        If ct = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TxtMoneda6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda6.KeyPress
        Dim ct As Short
        Dim t As Object
        ct = Asc(e.KeyChar)
        ' Only digits, '/', backspace, Enter, space and '*' are accepted; any other key is
        ' swallowed.
        t = "0123456789/" & Chr(8) & Chr(13) & " *"
        If InStr(t, Chr(ct)) = 0 Then
            ct = 0
        Else
            If ct = 13 Then
                TxtMoneda7.Focus()

                ' Moving on with Enter also clears TxtMoneda7, so that field always starts empty.
                TxtMoneda7.Text = ""
            End If
        End If
        If ct = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TxtMoneda8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda8.KeyPress
        Dim ct As Short
        Dim t As Object
        ct = Asc(e.KeyChar)

        ' Same character filter as TxtMoneda6, except that Enter moves to TxtMoneda9 and clears
        ' nothing.
        t = "0123456789/" & Chr(8) & Chr(13) & " *"
        If InStr(t, Chr(ct)) = 0 Then
            ct = 0
        Else
            If ct = 13 Then
                TxtMoneda9.Focus()
            End If
        End If

        If ct = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim prueba As New frmMensaje
        prueba.lblMensaje.Text = "Desea Imprimir el Comprobante.?"
        prueba.ShowDialog()
        ' Only a Yes answer prints directly with ImpRetencionSinView; any other result, including
        ' closing the dialog, opens InformeComprobanteRetencion.
        If prueba.DialogResult = Windows.Forms.DialogResult.Yes Then
            ImpRetencionSinView()
        Else
            InformeComprobanteRetencion()
        End If
    End Sub

    Private Sub TxtMoneda17_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda17.KeyPress
        Dim ct As Short
        ct = Asc(e.KeyChar)
        ' Enter moves from TxtMoneda17 to TextBox6.
        If ct = 13 Then
            TextBox6.Focus()
        End If
        If ct = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox18_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox18.KeyDown
        ' Up and Right both lead to TextBox3, and Left returns to TxtMoneda1.
        Select Case e.KeyCode

            Case 38
                TextBox3.Focus()
            Case 39
                TextBox3.Focus()
            Case 40
                TextBox6.Focus()
            Case 37
                TxtMoneda1.Focus()
        End Select
    End Sub
    Private Sub TxtMoneda18_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda18.KeyDown
        Select Case e.KeyCode
            Case 39
                TxtMoneda17.Focus()
            Case 40
                TextBox6.Focus()
            Case 37
                TextBox18.Focus()
            Case 38
                TextBox3.Focus()
        End Select
    End Sub
    Private Sub TxtMoneda17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda17.KeyDown
        Select Case e.KeyCode
            Case 38
                TextBox3.Focus()
            Case 40
                TextBox6.Focus()
            Case 37
                TxtMoneda18.Focus()
        End Select
    End Sub

    Private Sub TxtMoneda10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda10.Validated
        ' Nothing is computed while TxtMoneda4 is empty, and an empty percentage is reported only
        ' when TxtMoneda4 has text.
        If TxtMoneda4.Text <> "" Then
            If TxtMoneda10.Text.Trim.Length > 0 Then
                ' The percentage is turned into a fraction and applied to TxtMoneda4; for example
                ' 10 and 1,500,000 give 0.1 × 1,500,000 = 150,000, rounded to candecimales.
                PORCENTAJE = TxtMoneda10.Text / 100
                ivaporcentaje = TxtMoneda10.Text
                TOTALRETEN = TxtMoneda4.Text
                TxtMoneda5.Text = Math.Round(PORCENTAJE * TOTALRETEN, candecimales)
                retencion = Math.Round(PORCENTAJE * TOTALRETEN, candecimales)
                ' imp_factura runs after retencion is set and before TextoSQL formats TxtMoneda5.
                imp_factura()
                TxtMoneda5.TextoSQL(TxtMoneda5.Text)
                ' conta is read back from TxtMoneda5 after TextoSQL and rounded again; the field
                ' calculo is rounded here too.
                conta = TxtMoneda5.Text
                conta = Math.Round(conta, candecimales)
                calculo = Math.Round(calculo, candecimales)
            Else
                Mensaje("Porcentaje de IVA no establecida...Verifique!!!")
                TxtMoneda10.Focus()
            End If
        End If
    End Sub


    Private Sub TextBox17_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox17.KeyPress
        Dim ct As Short
        ct = Asc(e.KeyChar)
        If ct = 13 Then
            TextBox11.Focus()
        End If
        ' '*' opens the voucher-type lookup; its key goes into the Tag and picks the row whose
        ' NUMCODIGO is then bound to the box.
        If ct = 42 Then
            Dim ds As New DataSet
            MdBuscador.Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "", "", "")
            TextBox17.Tag = MdBuscador.Campo_clave_tablas
            ds.Dispose()
            ds.Clear()
            TextBox17.DataBindings.Clear()
            Label39.DataBindings.Clear()
            ds = sentFuncion.DsRecorrerTabla(" NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Val(TextBox17.Tag), EmpCodigo)
            TextBox17.DataBindings.Add(New Binding("Text", ds, "Table.NUMCODIGO"))
            Label39.Text = sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox17.Text, EmpCodigo)
            ' Descripcion_Tabla gives "0" when no row matches, and the label shows blank for that.
            If Label39.Text = "0" Then
                Label39.Text = ""
            End If
            e.Handled = True
        End If
        If ct = 0 Then
            e.Handled = True
        End If
    End Sub
    Public Sub Buscar_comprobante(ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String, _
                ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, Optional ByVal orden As Long = 0)
        Dim fd As New BuscarCodigo
        Dim sfd As New Funcion.Funcion
        ' The shared lookup key is set to 0 before the dialog opens; this method stores its own
        ' result in TextBox17.Tag and never in that key.
        MdBuscador.Campo_clave_tablas = 0
        ' The table and field names are placed in the Principal search fields before the
        ' BuscarCodigo dialog is shown.
        Principal.CodigoBus = nombre_campo_codigo
        Principal.NumCodigoBus = nombre_campo_numcodigo
        Principal.DescripcionBus = nombre_campo_descripcion
        Principal.NombreTablaBus = nombre_tabla
        fd.Text = nombre_tabla
        fd.ShowDialog()
        ' A DialogResult of 1 is OK; on any other result TextBox17.Tag keeps its previous value.
        If fd.DialogResult = 1 Then
            Dim misgresos As Parametros
            misgresos = fd.ResultadoBusqueda
            TextBox17.Tag = misgresos.CodBuscar
        End If
        ' The dialog is disposed whether or not a code was chosen.
        fd.Dispose()


    End Sub

    Private Sub TextBox17_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.Validated
        If TextBox17.Text.Trim.Length > 0 Then
            Dim msj As String
            Dim l As Integer
            Dim t As String
            ' An unknown type clears the description, sets the Tag and Label40 to 0, and empties
            ' the voucher number TextBox5.
            If sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox17.Text, EmpCodigo) = 0 Then
                Mensaje("Tipo de Comprobante no definido...Verifique!!!")
                SeleccionaTexto(Me.TextBox17)
                Label39.Text = ""
                TextBox17.Tag = 0
                Label40.Text = 0
                TextBox5.Text = ""
            Else
                Label39.Text = sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox17.Text, EmpCodigo)
                TextBox17.Tag = sentFuncion.Descripcion_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox17.Text, EmpCodigo)
                ' Label40 shows the next ULTIMO number for this type, company and branch, across
                ' all machines.
                Label40.Text = sentRetencion.MaximoMas1("ULTIMO", "DETPC WHERE CODCOMPROBANTE =" & TextBox17.Tag & " AND CODEMPRESA =" & EmpCodigo & " AND CODSUCURSAL =" & SucCodigo & "")
                ' maximo is the next ULTIMO for the same type, company and branch, limited to rows
                ' for this machine's IP.
                maximo = sentRetencion.MaximoMas1("ULTIMO", "DETPC WHERE CODCOMPROBANTE =" & TextBox17.Tag & " AND CODEMPRESA =" & EmpCodigo & " AND CODSUCURSAL =" & SucCodigo & " AND IP ='" & IpMaquina & "'")
                ' msj holds the RANGO2 upper limit for this machine; Val turns non-numeric text
                ' into 0.
                msj = sentRetencion.rango2("RANGO2", "DETPC", "CODCOMPROBANTE", TextBox17.Tag, EmpCodigo, " AND CODSUCURSAL = " & SucCodigo & " AND IP ='" & IpMaquina & "'")
                ' maximo of 0 means this machine has no range; a maximo above the limit means the
                ' range is used up; otherwise the number is built.
                If (maximo = 0) Then
                    Mensaje("Rango no establecida...Verifique!!!! ")
                ElseIf maximo > Val(msj) Then
                    Mensaje("Tipo de Comprobante no disponible...Verifique!!!")
                    SeleccionaTexto(Me.TextBox17)
                    TextBox5.Text = ""
                    Me.Label39.Text = ""
                Else
                    TextBox5.Text = maximo
                    Me.Tag = TextBox5.Text
                    TextBox5.Text = ""
                    t = Me.Tag
                    ' The number is padded with zeros up to 7 digits: maximo 45 gives l from 3 to
                    ' 7, five zeros, and "0000045"; with 7 or more digits the loop does not run.
                    If Len(t) < 13 Then
                        For l = Len(t) + 1 To 7
                            t = "0" & t
                            ' The field ceros gains one "0" for each padding zero and is not reset
                            ' here.
                            ceros = ceros & "0"
                        Next
                    End If
                    ' The voucher number is SucursalTimbrado, then CajaTimbrado, then the padded
                    ' sequence.
                    TextBox5.Text = SucursalTimbrado & CajaTimbrado & t
                End If
            End If
        End If
    End Sub
    Private Sub TextBox17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox17.KeyDown
        Select Case e.KeyCode
            Case 38
                ' Up returns to TextBox11 and Down goes to the voucher number TextBox5.
                TextBox11.Focus()
            Case 40
                TextBox5.Focus()
        End Select

    End Sub
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim ct As Short
        ct = Asc(e.KeyChar)
        If ct = 13 Then
            TextBox11.Focus()
        End If
        ' '*' is swallowed here because TextBox5 has no lookup; Enter returns focus to TextBox11.
        If ct = 42 Then
            e.Handled = True
        End If
        If ct = 0 Then
            e.Handled = True
        End If
    End Sub
End Class
