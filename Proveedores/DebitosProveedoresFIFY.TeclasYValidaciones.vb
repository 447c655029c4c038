Imports System.Data.SqlClient

Imports TextConta.My.Resources
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Math
Partial Public Class DebitosProveedores
    Inherits System.Windows.Forms.Form

    Private Sub TxtMoneda8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda8.KeyPress
        Dim i As Short = Asc(e.KeyChar)
        If i = 13 Then TxtMoneda7.Focus()
        totales()
        If i = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda9.KeyPress
        Dim i As Short = Asc(e.KeyChar)
        If i = 13 Then
            If RadioButton1.Checked Then
                cmdGrabar.Focus()
            Else
                NumericUpDown1.Focus()
            End If

        End If
        If i = 42 Then

            Dim facailva As Decimal
            Dim ventails As Decimal
            Dim f As New frmmagicIVA
            f.mIva = mIVA
            f.Tag = candecimales
            f.ShowDialog()
            If f.DialogResult = DialogResult.OK Then
                Dim ImporteTotal As Parametros = f.ImporteTotal
                If ImporteTotal.TotalImpuesto <> 0 Then
                    TxtMoneda8.Text = ImporteTotal.TotalImpuesto
                    ventails = CDec(TxtMoneda8.Text)
                    ventails = System.Math.Round(ventails, candecimales)
                    TxtMoneda8.TextoText(ventails)
                Else
                    TxtMoneda8.TextoSQL(0)
                End If
                If ImporteTotal.TotalGrabada <> 0 Then
                    TxtMoneda9.Text = ImporteTotal.TotalGrabada
                    facailva = CDec(TxtMoneda9.Text)
                    facailva = System.Math.Round(facailva, candecimales)
                    TxtMoneda9.TextoText(facailva)
                    mIVA = ImporteTotal.MagicIVATable
                Else
                    TxtMoneda9.TextoSQL(0)
                End If
            End If
            f.Dispose()
        End If
        totales()
        If i = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim i As Short = Asc(e.KeyChar)
        If i = 13 Then TxtMoneda6.Focus()
        If i = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim i As Short = Asc(e.KeyChar)
        If i = 13 Then TxtMoneda6.Focus()
        If i = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox25_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox25.KeyPress
        Dim i As Short = Asc(e.KeyChar)
        If i = 13 Then textfocus2.Text = "linea" : textfocus2.Focus()
        If i = 42 Then
            TextBox25.Text = funFecha()
            Mensaje("Fecha de hoy cargada como fecha Hasta", WinPopup1)
            e.Handled = True
        End If
        If i = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox22_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox22.KeyPress
        Dim i As Short = Asc(e.KeyChar)
        If i = 13 Then cmdGrabar.Focus()
        'formato de fecha
        If i <> 8 And i <> 47 And i <> 13 And i <> 0 And (TextBox22.Text.Length = 2 Or TextBox22.Text.Length = 5) Then TextBox22.AppendText("/") 'formato fecha
        If i = 42 Then
            TextBox22.Text = funFecha()
            Mensaje("Fecha de hoy cargada como fecha Hasta", WinPopup1)
            e.Handled = True
        End If
        If i = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda25_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda25.KeyPress
        Dim i As Short = Asc(e.KeyChar)
        If i = 13 Then NumericUpDown1.Focus()
        If i = 0 Then e.Handled = True
    End Sub

    Private Sub NumericUpDown1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown1.KeyPress
        Dim i As Short = Asc(e.KeyChar)
        If i = 13 Then TextBox22.Focus()
        If i = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox17_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox17.KeyPress
        Dim i As Short = Asc(e.KeyChar), vAux
        vAux = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/" & "&#@0123456789" & vbBack & _
    Chr(Keys.Enter) & " *"
        If InStr(vAux, Chr(i)) = 0 Then
            i = 0
        Else
            If i = 13 Then TextBox2.Focus()
            If i = 42 Then
                MdBuscador.Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL")
                If (MdBuscador.Campo_clave_tablas) = 0 Then
                    Me.TextBox17.Tag = 0
                    TextBox17.Text = ""
                    Label9.Text = ""
                Else
                    TextBox17.Tag = MdBuscador.Campo_clave_tablas
                    TextBox17.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", MdBuscador.Campo_clave_tablas, EmpCodigo)
                    Label9.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", MdBuscador.Campo_clave_tablas, EmpCodigo)
                End If
                i = 0
            End If
        End If
        If i = 0 Then e.Handled = True
    End Sub

    Private Sub txtmoneda16_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda16.KeyPress
        Dim i As Short = Asc(e.KeyChar)
        If i = 13 Then TextBox25.Focus()
        If i = 0 Then e.Handled = True
    End Sub

    Private Sub txtmoneda13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda13.KeyPress
        Dim i As Short = Asc(e.KeyChar)
        If i = 13 Then TextBox25.Focus()
        If i = 0 Then e.Handled = True
    End Sub

    Private Sub TxtConta1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta1.KeyPress
        Dim i As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(i)) = 0 Then
            i = 0
        Else
            If i = 13 Then TxtConta2.Focus()
            If i = 42 Then
                MdBuscador.Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "NUMPLANCUENTA", "Buscar Cuenta", "ASENTABLE = 1 AND CODEMPRESA =")
                If (MdBuscador.Campo_clave_tablas) <> 0 Then
                    TxtConta1.Tag = MdBuscador.Campo_clave_tablas
                    TxtConta1.SetText(MdBuscador.Campo_numero_tablas)
                    Label32.Text = MdBuscador.Campo_descripcion_tablas
                End If
                i = 0
            End If
        End If
        If i = 0 Then e.Handled = True
    End Sub

    Private Sub TxtConta2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta2.KeyPress
        Dim i As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(i)) = 0 Then
            i = 0
        Else
            If i = 13 Then TextBox4.Focus()
            If i = 42 Then
                MdBuscador.Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "NUMPLANCUENTA", "Buscar Cuenta", "ASENTABLE = 1 AND CODEMPRESA =")
                If (MdBuscador.Campo_clave_tablas) <> 0 Then
                    TxtConta2.Tag = MdBuscador.Campo_clave_tablas
                    TxtConta2.SetText(MdBuscador.Campo_numero_tablas)
                    Label34.Text = MdBuscador.Campo_descripcion_tablas
                End If
                i = 0
            End If
        End If
        If i = 0 Then e.Handled = True
    End Sub

    Sub CargaFacturaCobrar()
        myDataSet2 = New DataSet
        dr = sentDebitosProveedores.drfaccob(Val(TextBox8.Text))
        MakeTableFpago()
        limpiaFormaPago()
        Try
            Do While dr.Read
                TxtMoneda16.Text = dr.Item("cuota")
                TxtMoneda16.TextoText(TxtMoneda16.Text)
                TxtMoneda13.Text = dr.Item("importe")
                TxtMoneda13.TextoText(TxtMoneda13.Text)
                TextBox25.Text = dr.Item("vencimiento")

                If cuentacuota = 0 Then
                    NumericUpDown1.Value = 1
                    fechaPV = TextBox25.Text
                Else
                    NumericUpDown1.Value = cuentacuota
                End If
                cuentacuota = cuentacuota + 1
                MakeDataSetCobranza()
                limpiaFormaPago()
            Loop
        Finally
            dr.Close()
            MakeDataStyleCobranza()
            DgCuotas.DataSource = myDataSet2.Tables("detCobranza")
        End Try
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If cmdGrabar.Enabled = True Then
            If cmdGrabar.Text = "&Grabar" Or cmdGrabar.Text = "&GrabarMod." Then
                Label10.Text = ""
                TextBox2.Tag = sentFuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox2.Text, EmpCodigo)
                If (TextBox2.Tag = 0) Then
                    TextBox2.Focus()
                    Mensaje("Codigo no existe...Verifique!!!", WinPopup1)
                    Exit Sub
                End If
                Label10.Text = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)+', '+RTRIM(NOMBRE)", "PROVEEDOR", "NUMPROVEEDOR", TextBox2.Text, EmpCodigo)
                If cmdGrabar.Text = "&Grabar" Then
                    TextBox7.Text = sentFuncion.Descripcion_Tabla("RTRIM(NROTIMBRADO)", "PROVEEDOR", "NUMPROVEEDOR", TextBox2.Text, EmpCodigo)
                    TextBox16.Text = sentFuncion.Descripcion_Tabla("NUMPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", sentFuncion.Validar_Tabla("CODPLANCUENTA", "PROVEEDOR", "CODPROVEEDOR", TextBox2.Tag, EmpCodigo), EmpCodigo)
                    Label41.Text = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", sentFuncion.Validar_Tabla("CODPLANCUENTA", "PROVEEDOR", "CODPROVEEDOR", TextBox2.Tag, EmpCodigo), EmpCodigo)
                End If
                AcumuladoFacturaContado()

            End If
        End If
    End Sub

    Private Sub AcumuladoFacturaContado()

        If cmdGrabar.Enabled = True And RadioButton1.Checked = True Then
            Dim dtacum As New DataTable
            dtacum.Rows.Clear()
            If Fecha1.FechaCadena = "" Then Fecha1.Text = Today.ToShortDateString()
            dtacum = sentDebitosProveedores.DsAcumuladoFacturasContado(Val(TextBox2.Tag), Fecha1.FechaCadena, Val(TextBox4.Tag), Val(TextBox8.Text))
            TxtMoneda15.Text = System.Math.Round(System.Math.Round(CDec(dtacum.Rows(0).Item("TOTALGRAVADAOTRAMONEDA") / CDec(TxtMoneda1.Text)), candecimales) + CDec(dtacum.Rows(0).Item("TOTALGRAVADAMONEDACOMPRA")), candecimales)
            TxtMoneda15.TextoSQL(TxtMoneda15.Text)
            If TxtMoneda9.Text <> "" And TxtMoneda8.Text <> "" Then
                If CDec(TxtMoneda15.Text) + CDec(TxtMoneda9.Text) >= CDec(TxtMoneda12.Text) Then
                    GenerarRetencion = 1
                    TxtMoneda17.Text = System.Math.Round((CDec(TxtMoneda8.Text) * CDec(TxtMoneda11.Text)) / 100, candecimales)
                    TxtMoneda17.TextoSQL(TxtMoneda17.Text)
                Else
                    GenerarRetencion = 0
                End If
            Else
                GenerarRetencion = 0
            End If
        Else
            GenerarRetencion = 0
        End If

    End Sub

    Private Sub PorcentajePredeterminado()
        Try
            Dim dsx As New DataSet
            TxtMoneda11.Text = ""
            dsx = sentFuncion.Predeterminado("CODTIPORETEN", "PORCENTAJE", "BASEMINIMA", "TIPORETENCION", EmpCodigo, "PRIORIDAD")

            TxtMoneda11.DataBindings.Clear()
            TxtMoneda12.DataBindings.Clear()
            TxtMoneda11.TxtMonedaDecimales = 2
            TxtMoneda12.TxtMonedaDecimales = candecimales

            TxtMoneda11.DataBindings.Add(New Binding("Text", dsx, "Table.PORCENTAJE"))
            TxtMoneda12.DataBindings.Add(New Binding("Text", dsx, "Table.BASEMINIMA"))

            TxtMoneda11.TextoSQL(TxtMoneda11.Text)
            TxtMoneda12.TextoSQL(TxtMoneda12.Text)
            If TxtMoneda12.Text <> "" Then
                TxtMoneda12.Text = System.Math.Round(CDec(TxtMoneda12.Text) / CDec(TxtMoneda1.Text), candecimales)
                TxtMoneda12.TextoSQL(TxtMoneda12.Text)
            Else
                TxtMoneda12.Text = 0
                TxtMoneda12.TextoSQL(TxtMoneda12.Text)
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            If TxtMoneda11.Text = "" Then
                Mensaje("No existe un porcentaje predeterminado, por favor ingrese uno", Nothing)
            End If
        End Try

    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        If cmdGrabar.Enabled = True Then
            Label11.Text = ""
            TextBox3.Tag = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox3.Text, EmpCodigo)
            If (TextBox3.Tag = 0) Then
                Mensaje("Codigo no existe...Verifique!!!", WinPopup1)
                TextBox3.Focus()
                Exit Sub
            End If

            Label11.Text = sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox3.Text, EmpCodigo)
            If TextBox3.Text = "CRE" Then
                RadioButton2.Checked = True
                RadioButton1.Checked = False
            ElseIf TextBox3.Text.Trim = "CON" Then
                RadioButton2.Checked = False
                RadioButton1.Checked = True
            End If
        End If
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated

        If cmdGrabar.Enabled = True Then
            TextBox4.Text = TextBox4.Text.ToUpper
            TextBox4.Text = TextBox4.Text.ToUpper
            Label16.Text = ""
            TextBox4.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox4.Text, EmpCodigo)
            If (TextBox4.Tag = 0) Then
                Mensaje("Codigo no existe...Verifique!!!", WinPopup1)
                TextBox4.Focus()
                Exit Sub
            End If
            Dim descrip As String = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox4.Text, EmpCodigo)
            Label16.Text = descrip
            DecimalMoneda()

            MonedaCotizacion()
            PorcentajePredeterminado()
            AcumuladoFacturaContado()
        End If
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        If cmdGrabar.Enabled = True Then
            If cmdGrabar.Text = "&Grabar" Or cmdGrabar.Text = "&GrabarMod." Then
                Dim nudo As Long
                Dim vCodComprobante As Long
                Dim vCodProveedor As Long
                If TextBox3.Text.Trim = "" Then
                    Mensaje("Ingrese el Tipo de Comprobante", WinPopup1)
                    TextBox3.Focus()
                    Exit Sub
                Else
                    If TextBox6.Text.Trim = "" Then
                        Mensaje("Ingrese Numero de Comprobante", WinPopup1)
                        TextBox6.Focus()
                        Exit Sub
                    Else
                        vCodComprobante = TextBox3.Tag
                        vCodProveedor = TextBox2.Tag
                        nudo = sentFuncion.Validar_Tabla("CODCOMPRA", "COMPRAS", "NUMCOMPRA", TextBox6.Text.Trim, EmpCodigo.ToString & " AND CODCOMPROBANTE = " & vCodComprobante & " AND CODPROVEEDOR = " & vCodProveedor & "")
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        If cmdGrabar.Enabled = True Then
            TextBox5.Text = TextBox5.Text.ToUpper
            Label17.Text = ""
            Dim descrip As String = sentFuncion.Descripcion_Tabla("DESRESPONSABLE", "RESPONSABLE", "NUMRESPONSABLE", TextBox5.Text.Trim, EmpCodigo)
            If descrip = "0" Then
                Mensaje("Codigo no existe...Verifique!!!", WinPopup1)
                TextBox5.Text = ""
                TextBox5.Focus()
                Label17.Text = ""
                Exit Sub
            End If
            Label17.Text = descrip
        End If
    End Sub

    Private Sub TextBox17_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.Validated
        If cmdGrabar.Enabled = True Then
            If Me.TextBox17.Text.Length = 0 Then Exit Sub
            Label9.Text = ""
            TextBox17.Tag = sentFuncion.Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", TextBox17.Text, EmpCodigo)
            If (TextBox17.Tag = 0) Then
                Mensaje("Codigo no existe...Verifique!!!", WinPopup1)
                TextBox17.Focus()
                Exit Sub
            End If
            Label9.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", TextBox17.Tag, EmpCodigo)
        End If
    End Sub

    Private Sub TxtMoneda3_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        If cmdGrabar.Enabled = True Then

            If TxtMoneda3.Text = "" Then
                Mensaje("Debe ingresar un monto de descuento", WinPopup1)
                TxtMoneda3.Focus()
                Exit Sub
            End If
        End If
    End Sub


End Class
