Partial Public Class ActivoFijo
    Inherits System.Windows.Forms.Form
    Private Sub TxtConta2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox17.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("PLANCUENTAS", "RTRIM(DESPLANCUENTA)", "CODPLANCUENTA", "NUMPLANCUENTA", "Buscar Cuenta Depreciación", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TxtConta2.Tag = Campo_clave_tablas
                TxtConta2.SetText(Campo_numero_tablas)
                Label15.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtConta2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta2.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                TxtConta1.Focus()
            Case System.Windows.Forms.Keys.Down
                TextBox17.Focus()
                ' End of Select statement
        End Select
    End Sub
    Private Sub TxtConta2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta2.Validated
        Dim Codigo As Long
        Dim Descripcion As String
        Label15.Text = ""
        If TxtConta2.Cuenta <> "" Then
            Codigo = Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta2.Cuenta, EmpCodigo & " and asentable = 1")
            If Codigo = 0 Then
                Mensaje("La cuenta contable no existe, Verifique!!!")
                TxtConta2.Cuenta = "0"
                TxtConta2.Text = ""
                TxtConta2.Mask = TxtConta1.Mask
                TxtConta2.Focus()
            Else
                temp_Cuenta = TxtConta2.Cuenta
                Descripcion = Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", Codigo.ToString, EmpCodigo)
                Label15.Text = Descripcion
                TxtConta2.Tag = Codigo
            End If
        End If
    End Sub
    Private Sub MonedaPredeterminada()
        Try
            Dim ds As New DataSet
            ds = Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            TextBox4.DataBindings.Clear()
            Label12.DataBindings.Clear()
            Label12.DataBindings.Add(New System.Windows.Forms.Binding("Text", ds, "Table.DESMONEDA"))
            TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Text", ds, "Table.NUMMONEDA"))
            TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Tag", ds, "Table.CODMONEDA"))

            codmoneda = CStr(TextBox4.Tag)
            MonedaCotizacion()
        Catch
        Finally
            If TextBox4.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una")
            End If
        End Try
    End Sub
    Private Sub MonedaCotizacion()
        Try

            Dim ds As New DataSet

            ds = Moneda_Cotizacion(EmpCodigo, CLng(TextBox4.Tag), TextBox5.Text)
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda2.DataBindings.Clear()
            rbcotizacion2venta.DataBindings.Clear()
            rbcotizacion1venta.DataBindings.Clear()
            rbcotizacion1compra.DataBindings.Clear()
            rbcotizacion2compra.DataBindings.Clear()
            rbcotizacion1compra.DataBindings.Add(New System.Windows.Forms.Binding("Tag", ds, "Table.Cotizacion1Compra"))
            rbcotizacion1venta.DataBindings.Add(New System.Windows.Forms.Binding("Tag", ds, "Table.Cotizacion1Venta"))
            rbcotizacion2compra.DataBindings.Add(New System.Windows.Forms.Binding("Tag", ds, "Table.Cotizacion2Compra"))
            rbcotizacion2venta.DataBindings.Add(New System.Windows.Forms.Binding("Tag", ds, "Table.Cotizacion2Venta"))

            rbcotizacion1compra.Checked = True
            TxtMoneda1.Text = CStr(rbcotizacion1compra.Tag)
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            rbcotizacion1compra.Checked = True
            TxtMoneda2.Text = CStr(rbcotizacion2compra.Tag)
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
            rbcotizacion2compra.Checked = True

        Catch
        Finally
            If TxtMoneda1.Text.Length = 0 Or TxtMoneda2.Text.Length = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & TextBox5.Text & " , por favor ingrese una")
            End If
        End Try
    End Sub

    Private Sub rbCotizacion1Compra_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbcotizacion1compra.CheckedChanged
        If cmdGrabar.Enabled And rbcotizacion1compra.Tag <> 0 Then
            TxtMoneda1.Text = CStr(rbcotizacion1compra.Tag)
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        End If
    End Sub

    Private Sub rbCotizacion1Venta_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbcotizacion1venta.CheckedChanged
        If cmdGrabar.Enabled And rbcotizacion1venta.Tag <> 0 Then
            TxtMoneda1.Text = CStr(rbcotizacion1venta.Tag)
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        End If
    End Sub

    Private Sub rbCotizacion2Compra_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbcotizacion2compra.CheckedChanged
        If cmdGrabar.Enabled And rbcotizacion2compra.Tag <> 0 Then
            TxtMoneda2.Text = CStr(rbcotizacion2compra.Tag)
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        End If
    End Sub

    Private Sub rbCotizacion2Venta_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbcotizacion2venta.CheckedChanged
        If cmdGrabar.Enabled And rbcotizacion2venta.Tag <> 0 Then
            TxtMoneda2.Text = CStr(rbcotizacion2venta.Tag)
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        End If
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox4.Focus()
            Case System.Windows.Forms.Keys.Down
                TxtMoneda2.Focus()
                ' End of Select statement
        End Select
    End Sub
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TxtMoneda2.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                TxtMoneda1.Focus()
            Case System.Windows.Forms.Keys.Down
                TextBox6.Focus()
                ' End of Select statement
        End Select
    End Sub
    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox6.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TxtMoneda3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda3.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox6.Focus()
            Case System.Windows.Forms.Keys.Down
                TxtMoneda4.Focus()
                ' End of Select statement
        End Select
    End Sub
    Private Sub TxtMoneda3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TxtMoneda4.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TxtMoneda4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda4.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                TxtMoneda3.Focus()
            Case System.Windows.Forms.Keys.Down
                TxtConta1.Focus()
                ' End of Select statement
        End Select
    End Sub
    Private Sub TxtMoneda4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TxtConta1.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        TextBox2.Text = TextBox2.Text.ToUpper
        If cmdGrabar.Enabled And cmdGrabar.Text = "&Grabar" Then
            If Validar_Tabla("CODACTIVO", "ACTIVOFIJO", "NUMACTIVO", TextBox2.Text, CStr(EmpCodigo)) > 0 Then
                Mensaje("Codigo ya existe")
                TextBox2.Focus()
            End If
        End If
        If TextBox2.Text.Length = 0 Then
            Mensaje("El Código no puede quedar en blanco")
            TextBox2.Focus()
        End If
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox2.Focus()
            Case System.Windows.Forms.Keys.Down
                TextBox9.Focus()
                ' End of Select statement
        End Select
    End Sub
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox9.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged

    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                TextBox3.Focus()
            Case System.Windows.Forms.Keys.Down
                TextBox4.Focus()
                ' End of Select statement
        End Select

    End Sub
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox4.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        Dim mesfecha, anhofecha, a As Integer
        If IsDate(TextBox5.Text) Then
            mesfecha = Month(CDate(TextBox5.Text))
            anhofecha = Year(CDate(TextBox5.Text))
        End If
        If cmdGrabar.Text = "&Grabar" And cmdGrabar.Enabled Then
            If IsDate(TextBox5.Text) Then
                TextBox5.Text = CStr(CDate(TextBox5.Text))
                a = CInt(Validar_Tabla("ANHODEPRE", "DEPRECIACION", "ANHODEPRE", CStr(anhofecha), EmpCodigo & " and mesdepre = " & mesfecha & " "))
                If a = 0 Then
                    Exit Sub
                Else
                    Dim dsDatosCoef As New DataSet
                    dsDatosCoef.Dispose()
                    dsDatosCoef.Clear()

                    dsDatosCoef = SentCoeficiente.DsRecorrerDescripcion(anhofecha, mesfecha, EmpCodigo)
                    TxtMoneda4.DataBindings.Clear()
                    TxtMoneda4.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsDatosCoef, "Table.TASADEPRE"))
                    TxtMoneda4.DataBindings.Clear()
                    TxtMoneda4.TextoSQL(TxtMoneda4.Text)

                End If
            Else
                Mensaje("La fecha introducida no es válida")
                TextBox5.Focus()
            End If
        End If

    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                TxtMoneda2.Focus()
            Case System.Windows.Forms.Keys.Down
                TxtMoneda3.Focus()
                ' End of Select statement
        End Select
    End Sub
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TxtMoneda3.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("VIDAUTIL", "DESVIDAUTIL", "CODVIDAUTIL", "CODVIDAUTIL", "Buscar Año de Vida Util", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox6.Tag = Campo_clave_tablas
                TextBox6.Text = Campo_numero_tablas
                Label13.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        If TextBox6.Text.Length = 0 Then Exit Sub
        TextBox6.Text = TextBox6.Text.ToUpper
        Label13.Text = ""
        Label22.Text = ""
        TextBox6.Text = CStr(Validar_Tabla("CODVIDAUTIL", "VIDAUTIL", "CODVIDAUTIL", TextBox6.Text, CStr(EmpCodigo)))
        If CDbl(TextBox6.Text) = 0 Then
            Mensaje("Codigo no existe...Verifique!!!")
            TextBox6.Focus()
        Else
            Label13.Text = Descripcion_Tabla("DESVIDAUTIL", "VIDAUTIL", "CODVIDAUTIL", TextBox6.Text, EmpCodigo)
            Label22.Text = Descripcion_Tabla("CANTIDADANHO", "VIDAUTIL", "CODVIDAUTIL", TextBox6.Text, EmpCodigo)
        End If
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        If TextBox3.Text.Length = 0 Then
            Mensaje("Descripcion no puede quedar en blanco")
            TextBox3.Focus()
        End If
    End Sub
    Private Sub TxtMoneda1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.Validated
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
    End Sub
    Private Sub TextBox17_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.Validated
        If TextBox17.Text.Length = 0 Then Exit Sub
        TextBox17.Text = TextBox17.Text.ToUpper
        Label23.Text = ""
        Dim Codigo As Long
        Dim Descripcion As String
        Codigo = Validar_Tabla("CODCENTRO", "CENTROCOSTO", "NUMCENTRO", TextBox17.Text, CStr(EmpCodigo))
        TextBox17.Tag = Codigo
        If Codigo = 0 Then
            Mensaje("Codigo no existe...Verifique!!!")
            TextBox17.Focus()
        Else
            Descripcion = Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "NUMCENTRO", TextBox17.Text, EmpCodigo)
            Label23.Text = Descripcion
        End If
    End Sub
    Private Sub TextBox17_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox17.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            If cmdGrabar.Enabled Then
                TextBox10.Focus()
            Else
                cmdNuevo.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("CENTROCOSTO", "DESCENTRO", "CODCENTRO", "NUMCENTRO", "Buscar Centro de Costo", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox17.Tag = Campo_clave_tablas
                TextBox17.Text = Campo_numero_tablas
                Label23.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox17.KeyDown
        If e.KeyCode = Keys.Up Then
            TxtConta2.Focus()
        End If
        If e.KeyCode = Keys.Down Then
            TextBox10.Focus()
        End If
    End Sub
    Private Sub TextBox9_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox9.TextChanged

    End Sub

    Private Sub TextBox9_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox9.Validated
        Dim Codigo As Long
        Dim Descripcion As String
        If cmdGrabar.Enabled Then
            TextBox9.Text = TextBox9.Text.ToUpper
            Label17.Text = ""
            Codigo = Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox9.Text, CStr(EmpCodigo))
            TextBox9.Tag = Codigo
            If Codigo = 0 Then
                Mensaje("Codigo no existe...Verifique!!!")
                TextBox9.Focus()
            Else
                Descripcion = Descripcion_Tabla("RTRIM(APELLIDO)+', '+RTRIM(NOMBRE)", "PROVEEDOR", "NUMPROVEEDOR", TextBox9.Text, EmpCodigo)
                Label17.Text = Descripcion
            End If
        End If

    End Sub
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox8.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+' '+ RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox9.Tag = Campo_clave_tablas
                TextBox9.Text = Campo_numero_tablas
                Label17.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        If e.KeyCode = Keys.Down Then
            TextBox8.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TextBox3.Focus()
        End If
    End Sub

    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        If e.KeyCode = Keys.Down Then
            TextBox7.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TextBox9.Focus()
        End If
    End Sub
    Private Sub TextBox8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox8.TextChanged

    End Sub

    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox7.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox8.Tag = Campo_clave_tablas
                TextBox8.Text = Campo_numero_tablas
                Label16.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        If TextBox8.Text.Length = 0 Then Exit Sub
        Dim Codigo As Long
        Dim Descripcion As String
        TextBox8.Text = TextBox8.Text.ToUpper
        Label16.Text = ""
        Codigo = Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox8.Text, CStr(EmpCodigo))
        TextBox8.Tag = Codigo
        If Codigo = 0 Then
            Mensaje("Codigo no existe...Verifique!!!")
            TextBox8.Focus()
        Else
            Descripcion = Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox8.Text, EmpCodigo)
            Label16.Text = Descripcion
        End If
    End Sub

    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox5.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        If e.KeyCode = Keys.Down Then
            TextBox5.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TextBox8.Focus()
        End If
    End Sub

    Private Sub CentroCostoPredeterminado()
        Try
            Dim ds As New DataSet
            TextBox17.DataBindings.Clear()
            Label23.DataBindings.Clear()
            ds = Predeterminado("CODCENTRO", "NUMCENTRO", "DESCENTRO", "CENTROCOSTO", EmpCodigo, "PRIORIDAD")
            TextBox17.DataBindings.Add(New System.Windows.Forms.Binding("Tag", ds, "Table.CODCENTRO"))
            TextBox17.DataBindings.Add(New System.Windows.Forms.Binding("Text", ds, "Table.NUMCENTRO"))
            Label23.DataBindings.Add(New System.Windows.Forms.Binding("Text", ds, "Table.DESCENTRO"))
            Label23.Text = Label23.Text.Trim
        Catch
        Finally
            If TextBox17.Tag = 0 Then
                Mensaje("No existe un centro de costos predeterminado para la carga")
            End If
        End Try
    End Sub


    Private Sub TxtMoneda1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda1.TextChanged

    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged

    End Sub

    Private Sub TextBox17_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox17.TextChanged

    End Sub

    Private Sub TxtConta2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtConta2.TextChanged

    End Sub

    Private Sub TxtConta1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtConta1.TextChanged

    End Sub

    Private Sub TextBox7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged

    End Sub

    Private Sub Label25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label25.Click

    End Sub
    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox17.Focus()
        End If
        If e.KeyCode = Keys.Down Then
            TextBox11.Focus()
        End If
    End Sub

    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox11.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("CATEGORIAACTIVO", "RTRIM(DESCATEGORIAACTIVO)", "CODCATEGORIAACTIVO", "NUMCATEGORIAACTIVO", "Buscar Categoria", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox10.Tag = Campo_clave_tablas
                TextBox10.Text = Campo_numero_tablas
                Label39.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox11.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox10.Focus()
        End If
        If e.KeyCode = Keys.Down Then
            TextBox12.Focus()
        End If
    End Sub

    Private Sub TextBox11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox12.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("SUBCATEGORIAACTIVO", "DESSUBCATEGORIAACTIVO", "CODSUBCATEGORIAACTIVO", "NUMSUBCATEGORIAACTIVO", "Buscar Sub-Categoria", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> 0 Then
                TextBox11.Tag = Campo_clave_tablas
                TextBox11.Text = Campo_numero_tablas
                Label40.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


End Class
