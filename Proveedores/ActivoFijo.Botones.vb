''' <summary>
''' The fixed asset's toolbar, its load and save through sentActivoFijo.ActivoFijo (023), the
''' currency, account and code fields the other pieces leave without handlers, and the window
''' settings kept in ElriVo.xml under the form's name.
''' </summary>
Partial Public Class ActivoFijo

    Private posicion As Integer

#Region " Ventana "
    Private Sub ActivoFijo_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        ' Rates are kept with two decimals, the cost with the amounts' and the coefficient with four.
        TxtMoneda1.TxtMonedaDecimales = 2
        TxtMoneda2.TxtMonedaDecimales = 2
        TxtMoneda3.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda4.TxtMonedaDecimales = 4
        Ventana.Configuraciones(Me, TopLeftColor, BottomRightColor, False)
        Limpiar()
        HabilitarBotones()
    End Sub

    Private Sub ActivoFijo_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Ventana.Configuraciones(Me, TopLeftColor, BottomRightColor, True)
    End Sub

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Refresh()
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        PintarFondo(Me, TopLeftColor, BottomRightColor, e)
    End Sub

    Private Sub ActivoFijo_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        Refresh()
    End Sub
#End Region

#Region " Botones del Sistema "
    Private Sub cmdPrimero_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPrimero.Click
        Mover(0)
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAnterior.Click
        Mover(posicion - 1)
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSiguiente.Click
        Mover(posicion + 1)
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUltimo.Click
        VerificarDatos()
        Mover(DsMover.Tables(0).Rows.Count - 1)
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNuevo.Click
        Limpiar()
        DeshabilitarBotones()
        cmdGrabar.Text = "&Grabar"
        TextBox5.Text = Today.ToString("dd/MM/yyyy")
        MonedaPredeterminada()
        CentroCostoPredeterminado()
        TextBox2.Focus()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdModificar.Click
        If Val(TextBox2.Tag) = 0 Then
            Mensaje("No hay un activo fijo para modificar")
            Exit Sub
        End If
        DeshabilitarBotones()
        cmdGrabar.Text = "&Grabar Mod."
        TextBox3.Focus()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdGrabar.Click
        Dim problema As String = Verificar()
        If problema <> "" Then
            Mensaje(problema)
            Exit Sub
        End If
        For Each importe As TxtMoneda.TxtMoneda In New TxtMoneda.TxtMoneda() {TxtMoneda1, TxtMoneda2, TxtMoneda3, TxtMoneda4}
            importe.TextoText(importe.Text)
        Next
        Dim codigo As Long
        If cmdGrabar.Text = "&Grabar Mod." Then
            codigo = CLng(TextBox2.Tag)
            If Not SentActivoFijo.Modificar(UsuCodigo, EmpCodigo, CInt(Val(TextBox21.Tag)), CInt(codigo), TextBox2.Text.Trim, TextBox3.Text.Trim, TextBox5.Text.Trim, CInt(Val(TextBox4.Tag)),
                                            TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, Clave(TxtConta1), Clave(TxtConta2), CInt(Val(TextBox6.Text)), TxtMoneda3.TxtMonedaBase, TxtMoneda4.TxtMonedaBase,
                                            CInt(Val(TextBox9.Tag)), Clave(TextBox8), TextBox7.Text.Trim, CInt(Val(TextBox17.Tag)), Clave(TextBox10), Clave(TextBox11), TextBox12.Text.Trim,
                                            Clave(TextBox13), Clave(TextBox14), Clave(TextBox15), Clave(TextBox16), TextBox18.Text.Trim, Clave(TextBox19), TextBox20.Text.Trim,
                                            Clave(TextBox22), Clave(TextBox23), TextBox24.Text.Trim, TextBox25.Text.Trim) Then codigo = 0
        Else
            codigo = SentActivoFijo.Insertar(UsuCodigo, EmpCodigo, Clave(TextBox21), TextBox2.Text.Trim, TextBox3.Text.Trim, TextBox5.Text.Trim, CInt(Val(TextBox4.Tag)),
                                             TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, Clave(TxtConta1), Clave(TxtConta2), CInt(Val(TextBox6.Text)), TxtMoneda3.TxtMonedaBase, TxtMoneda4.TxtMonedaBase,
                                             CInt(Val(TextBox9.Tag)), Clave(TextBox8), TextBox7.Text.Trim, CInt(Val(TextBox17.Tag)), Clave(TextBox10), Clave(TextBox11), TextBox12.Text.Trim,
                                             Clave(TextBox13), Clave(TextBox14), Clave(TextBox15), Clave(TextBox16), TextBox18.Text.Trim, Clave(TextBox19), TextBox20.Text.Trim,
                                             Clave(TextBox22), Clave(TextBox23), TextBox24.Text.Trim, TextBox25.Text.Trim)
        End If
        If codigo = 0 Then
            Mensaje("No se pudo grabar el activo fijo")
            Exit Sub
        End If
        HabilitarBotones()
        CargarDatos = True
        Posicionar(codigo)
        Mensaje("Registro grabado")
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancelar.Click
        HabilitarBotones()
        If Val(TextBox2.Tag) = 0 Then Limpiar() Else Mostrar(CLng(TextBox2.Tag))
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdEliminar.Click
        If Val(TextBox2.Tag) = 0 Then
            Mensaje("No hay un activo fijo para eliminar")
            Exit Sub
        End If
        Dim Frm As New frmMensaje
        Frm.lblMensaje.Text = "Esta seguro de eliminar el activo " & TextBox3.Text.Trim & "?"
        Frm.ShowDialog()
        If Frm.DialogResult <> DialogResult.Yes Then Exit Sub
        If Not SentActivoFijo.Eliminar(CStr(TextBox2.Tag), EmpCodigo) Then
            Mensaje("Registro no fue Eliminado")
            Exit Sub
        End If
        CargarDatos = True
        Mover(posicion)
        Mensaje("Registro Eliminado...")
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBuscar.Click
        Buscar_Tabla("ACTIVOFIJO", "RTRIM(DESACTIVO)", "CODACTIVO", "NUMACTIVO", "Buscar Activo Fijo")
        If Val(Campo_clave_tablas) <> 0 Then Posicionar(CLng(Campo_clave_tablas))
    End Sub

    Private Sub HabilitarBotones()
        For Each boton As Button In New Button() {cmdNuevo, cmdModificar, cmdEliminar, cmdBuscar, cmdPrimero, cmdAnterior, cmdSiguiente, cmdUltimo}
            boton.Enabled = True
        Next
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        TextBox2.ReadOnly = False
    End Sub

    Private Sub DeshabilitarBotones()
        For Each boton As Button In New Button() {cmdNuevo, cmdModificar, cmdEliminar, cmdBuscar, cmdPrimero, cmdAnterior, cmdSiguiente, cmdUltimo}
            boton.Enabled = False
        Next
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
    End Sub
#End Region

#Region " Datos "
    ''' <summary>Why the fields cannot be saved, or "" when they can.</summary>
    Private Function Verificar() As String
        If TextBox2.Text.Trim = "" Then Return "El Código no puede quedar en blanco"
        If cmdGrabar.Text = "&Grabar" AndAlso Validar_Tabla("CODACTIVO", "ACTIVOFIJO", "NUMACTIVO", TextBox2.Text.Trim, CStr(EmpCodigo)) > 0 Then Return "Codigo ya existe"
        If TextBox3.Text.Trim = "" Then Return "Descripcion no puede quedar en blanco"
        If Not IsDate(TextBox5.Text) Then Return "La fecha introducida no es válida"
        If Val(TextBox4.Tag) = 0 Then Return "No existe una moneda predeterminada, por favor ingrese una"
        If Val(TextBox17.Tag) = 0 Then Return "No existe un centro de costos predeterminado para la carga"
        Return ""
    End Function

    ''' <summary>The key a field holds in its Tag, as text; "0" for none.</summary>
    Private Shared Function Clave(ByVal campo As Control) As String
        Return CStr(Val(campo.Tag))
    End Function

    ''' <summary>The assets to browse, those of detActivoFijo when the caller filled it.</summary>
    Private Sub VerificarDatos()
        If CargarDatos Then
            DsMover = SentActivoFijo.DsRecorrerCodigo(EmpCodigo, detActivoFijo)
            CargarDatos = False
        End If
    End Sub

    Private Sub Mover(ByVal indice As Integer)
        VerificarDatos()
        Dim filas As DataRowCollection = DsMover.Tables(0).Rows
        posicion = Math.Max(0, Math.Min(indice, filas.Count - 1))
        If filas.Count = 0 Then Limpiar() Else Mostrar(CLng(filas(posicion)(0)))
    End Sub

    Private Sub Posicionar(ByVal codigo As Long)
        VerificarDatos()
        Dim filas As DataRowCollection = DsMover.Tables(0).Rows
        For i As Integer = 0 To filas.Count - 1
            If CLng(filas(i)(0)) = codigo Then
                Mover(i)
                Exit Sub
            End If
        Next
        Mostrar(codigo)
    End Sub

    Private Sub Mostrar(ByVal codigo As Long)
        ds = SentActivoFijo.DsRecorrerDescripcion(codigo, EmpCodigo)
        Limpiar()
        If ds.Tables(0).Rows.Count = 0 Then Exit Sub
        Dim fila As DataRow = ds.Tables(0).Rows(0)
        Poner(TextBox2, fila("CODACTIVO"), fila("NUMACTIVO"))
        TextBox3.Text = fila("DESACTIVO").ToString
        Poner(TextBox9, fila("CODPROVEEDOR"), fila("NUMPROVEEDOR"), Label17, fila("DESPROVEEDOR"))
        Poner(TextBox8, fila("CODCOMPROBANTE"), fila("NUMTIPOCOMPRO"), Label16, fila("DESCOMPROBANTE"))
        TextBox7.Text = fila("NUMCOMPROBANTE").ToString
        TextBox5.Text = fila("FECADQUISICION").ToString
        Poner(TextBox4, fila("CODMONEDA"), fila("NUMMONEDA"), Label12, fila("DESMONEDA"))
        TxtMoneda1.TextoSQL(fila("COTIZACION1"))
        TxtMoneda2.TextoSQL(fila("COTIZACION2"))
        TextBox6.Text = fila("CODVIDAUTIL").ToString
        Label13.Text = fila("DESVIDAUTIL").ToString
        Label22.Text = fila("CANTIDADANHO").ToString
        TxtMoneda3.TextoSQL(fila("COSTO"))
        TxtMoneda4.TextoSQL(fila("COHEFIACTUAL"))
        TxtConta1.Tag = fila("CUENTAACTIVO")
        TxtConta1.SetText(fila("NUMCUENTAACTIVO").ToString)
        Label14.Text = fila("DESCUENTAACTIVO").ToString
        TxtConta2.Tag = fila("CUENTADEPRECIA")
        TxtConta2.SetText(fila("NUMCUENTADEPRECIA").ToString)
        Label15.Text = fila("DESCUENTADEPRECIA").ToString
        Poner(TextBox17, fila("CODCENTRO"), fila("NUMCENTRO"), Label23, fila("DESCENTRO"))
        Poner(TextBox10, fila("CODCATEGORIAACTIVO"), fila("NUMCATEGORIAACTIVO"), Label39, fila("DESCATEGORIAACTIVO"))
        Poner(TextBox11, fila("CODSUBCATEGORIAACTIVO"), fila("NUMSUBCATEGORIAACTIVO"), Label40, fila("DESSUBCATEGORIAACTIVO"))
        TextBox12.Text = fila("MEDIDA").ToString
        Poner(TextBox13, fila("CODMATERIAL"), fila("NUMMATERIAL"), Label41, fila("DESMATERIAL"))
        Poner(TextBox14, fila("CODCOLORACTIVO"), fila("NUMCOLORACTIVO"), Label42, fila("DESCOLORACTIVO"))
        Poner(TextBox15, fila("CODMARCA"), fila("NUMMARCA"), Label45, fila("DESMARCA"))
        Poner(TextBox16, fila("CODMODELOACTIVO"), fila("NUMMODELOACTIVO"), Label43, fila("DESMODELOACTIVO"))
        TextBox25.Text = fila("MODELO").ToString
        TextBox18.Text = fila("NROSERIE").ToString
        Poner(TextBox19, fila("CODESTADOPRODUCTO"), fila("NUMESTADOPRODUCTO"), Label46, fila("DESESTADOPRODUCTO"))
        Poner(TextBox21, fila("CODSUCURSAL"), fila("NUMSUCURSAL"), Label47, fila("DESSUCURSAL"))
        Poner(TextBox22, fila("CODPISO"), fila("NUMPISO"), Label44, fila("DESPISO"))
        Poner(TextBox23, fila("CODDEPARTAMENTO"), fila("NUMDEPARTAMENTO"), Label48, fila("DESDEPARTAMENTO"))
        TextBox24.Text = fila("FECHAINVENTARIO").ToString
        TextBox20.Text = fila("OBS").ToString
    End Sub

    Private Shared Sub Poner(ByVal campo As TextBox, ByVal codigo As Object, ByVal numero As Object, Optional ByVal etiqueta As Label = Nothing, Optional ByVal descripcion As Object = Nothing)
        campo.Tag = codigo
        campo.Text = numero.ToString.Trim
        If etiqueta IsNot Nothing Then etiqueta.Text = descripcion.ToString.Trim
    End Sub

    Private Sub Limpiar()
        For Each control As Control In Controls
            If TypeOf control Is TextBox Then
                control.DataBindings.Clear()
                control.Text = ""
                control.Tag = 0
            End If
        Next
        For Each etiqueta As Label In New Label() {Label12, Label13, Label14, Label15, Label16, Label17, Label22, Label23, Label39, Label40, Label41, Label42, Label43, Label44, Label45, Label46, Label47, Label48}
            etiqueta.DataBindings.Clear()
            etiqueta.Text = ""
        Next
    End Sub
#End Region

#Region " Campos "
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.Down Then TextBox3.Focus()
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox2.KeyPress
        If Asc(e.KeyChar) = 13 Then TextBox3.Focus()
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox4.KeyDown
        If e.KeyCode = Keys.Up Then TextBox5.Focus()
        If e.KeyCode = Keys.Down Then TxtMoneda1.Focus()
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then TxtMoneda1.Focus()
        If KeyAscii = 42 Then
            Buscar_Tabla("MONEDA", "RTRIM(DESMONEDA)", "CODMONEDA", "NUMMONEDA", "Buscar Moneda")
            If Campo_clave_tablas <> 0 Then
                TextBox4.Tag = Campo_clave_tablas
                TextBox4.Text = Campo_numero_tablas
                Label12.Text = Campo_descripcion_tablas
                MonedaCotizacion()
            End If
            e.Handled = True
        End If
    End Sub

    ''' <summary>The typed currency code: its key and name, and the day's rates while editing.</summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox4.Validated
        If Not cmdGrabar.Enabled OrElse TextBox4.Text.Trim = "" Then Exit Sub
        TextBox4.Text = TextBox4.Text.ToUpper
        TextBox4.DataBindings.Clear()
        TextBox4.Tag = Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox4.Text.Trim, CStr(EmpCodigo))
        Label12.Text = ""
        If Val(TextBox4.Tag) = 0 Then
            Mensaje("Codigo no existe...Verifique!!!")
            TextBox4.Focus()
        Else
            Label12.Text = Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", CStr(TextBox4.Tag), EmpCodigo)
            codmoneda = CStr(TextBox4.Tag)
            MonedaCotizacion()
        End If
    End Sub

    Private Sub TxtConta1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtConta1.KeyDown
        If e.KeyCode = Keys.Up Then TxtMoneda4.Focus()
        If e.KeyCode = Keys.Down Then TxtConta2.Focus()
    End Sub

    Private Sub TxtConta1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TxtConta1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then TxtConta2.Focus()
        If KeyAscii = 42 Then
            Buscar_Tabla("PLANCUENTAS", "RTRIM(DESPLANCUENTA)", "CODPLANCUENTA", "NUMPLANCUENTA", "Buscar Cuenta Activo")
            If Campo_clave_tablas <> 0 Then
                TxtConta1.Tag = Campo_clave_tablas
                TxtConta1.SetText(Campo_numero_tablas)
                Label14.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
    End Sub

    Private Sub TxtConta1_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TxtConta1.Validated
        Label14.Text = ""
        TxtConta1.Tag = 0
        If TxtConta1.Text.Trim = "" Then Exit Sub
        Dim Codigo As Long = Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta1.Cuenta, EmpCodigo & " and asentable = 1")
        If Codigo = 0 Then
            Mensaje("La cuenta contable no existe, Verifique!!!")
            TxtConta1.Reset = True
            TxtConta1.Focus()
        Else
            TxtConta1.Tag = Codigo
            Label14.Text = Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", Codigo.ToString, EmpCodigo)
        End If
    End Sub
#End Region

End Class
