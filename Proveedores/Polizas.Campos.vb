''' <summary>
''' The policy screen's keys and checks: Up and Down move between the fields, Enter moves on (on the first
''' due date it makes the instalments, on an instalment's due date it adds that instalment, on an amount it
''' recomputes the totals), "*" searches the code boxes; leaving a code box looks its code up.
''' </summary>
Partial Public Class Polizas
    Inherits System.Windows.Forms.Form

    Private Sub Campo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        Fecha1.KeyDown, Fecha2.KeyDown, Fecha3.KeyDown, TextBox1.KeyDown, TextBox17.KeyDown, TextBox22.KeyDown, TextBox3.KeyDown,
        TextBox5.KeyDown, TextBox6.KeyDown, TextBox7.KeyDown, TextBox8.KeyDown, TextBox9.KeyDown, TxtMoneda1.KeyDown, TxtMoneda11.KeyDown,
        TxtMoneda2.KeyDown, TxtMoneda3.KeyDown, TxtMoneda4.KeyDown, TxtMoneda5.KeyDown, TxtMoneda6.KeyDown, TxtMoneda7.KeyDown,
        TxtMoneda8.KeyDown, TxtMoneda9.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : SelectNextControl(CType(sender, Control), False, True, True, True)
            Case Keys.Down : SelectNextControl(CType(sender, Control), True, True, True, True)
        End Select
    End Sub

    Private Sub Campo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        Fecha1.KeyPress, Fecha2.KeyPress, Fecha3.KeyPress, TextBox1.KeyPress, TextBox17.KeyPress, TextBox2.KeyPress, TextBox22.KeyPress,
        TextBox25.KeyPress, TextBox3.KeyPress, TextBox5.KeyPress, TextBox6.KeyPress, TextBox7.KeyPress, TextBox8.KeyPress, TextBox9.KeyPress,
        TxtMoneda1.KeyPress, TxtMoneda10.KeyPress, TxtMoneda11.KeyPress, TxtMoneda13.KeyPress, TxtMoneda16.KeyPress, TxtMoneda2.KeyPress,
        TxtMoneda3.KeyPress, TxtMoneda4.KeyPress, TxtMoneda5.KeyPress, TxtMoneda6.KeyPress, TxtMoneda7.KeyPress, TxtMoneda8.KeyPress,
        TxtMoneda9.KeyPress
        Dim caja As TextBox = CType(sender, TextBox)
        If e.KeyChar = "*"c AndAlso Busqueda(caja) IsNot Nothing Then
            Dim b As String() = Busqueda(caja)
            Buscar_Tabla(b(0), b(1), b(2), b(3), "Buscar...", "", "", "", "", "", "", "", "", "", "", "", "", "", "")
            If Val(Campo_clave_tablas) <> 0 Then
                caja.Text = Campo_numero_tablas.Trim
                Campo_Validated(caja, EventArgs.Empty)
            End If
            e.Handled = True
        ElseIf e.KeyChar = ChrW(13) Then
            If TypeOf caja Is TxtMoneda.TxtMoneda Then
                CType(caja, TxtMoneda.TxtMoneda).TextoText(caja.Text)
                Totales()
            End If
            If caja Is TextBox22 AndAlso cmdGrabar.Enabled Then GeneraCuotas()
            If caja Is TextBox25 AndAlso cmdGrabar.Enabled Then AgregarCuota()
            SelectNextControl(caja, True, True, True, True)
            e.Handled = True
        End If
    End Sub

    ''' <summary>The table, description, code and number columns that "*" searches from a code box; Nothing for the others.</summary>
    Private Function Busqueda(ByVal caja As TextBox) As String()
        If caja Is TextBox17 Then Return {"SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL"}
        If caja Is TextBox2 Then Return {"TIPOSECCION", "DESSECCION", "CODSECCION", "NUMSECCION"}
        If caja Is TextBox3 Then Return {"TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO"}
        If caja Is TextBox5 Then Return {"RESPONSABLE", "DESRESPONSABLE", "NUMRESPONSABLE", "NUMRESPONSABLE"}
        If caja Is TextBox7 Then Return {"MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA"}
        If caja Is TextBox8 Then Return {"PROVEEDOR", "RTRIM(APELLIDO)+', '+RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR"}
        If caja Is TextBox9 Then Return {"CLIENTES", "RTRIM(APELLIDO)+', '+RTRIM(NOMBRE)", "CODCLIENTE", "NUMCLIENTE"}
        Return Nothing
    End Function

    ''' <summary>Looks up the code typed in a code box (its Tag and description), or checks a date, the number or the rate.</summary>
    Private Sub Campo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        Fecha3.Validated, TextBox17.Validated, TextBox2.Validated, TextBox25.Validated, TextBox3.Validated, TextBox5.Validated,
        TextBox6.Validated, TextBox7.Validated, TextBox8.Validated, TextBox9.Validated, TxtMoneda11.Validated
        If Not cmdGrabar.Enabled Then Exit Sub
        Dim caja As TextBox = CType(sender, TextBox)
        Dim f As Funcion.Funcion = Principal.sentfuncion
        Dim texto As String = caja.Text.Trim
        Dim descripcion As Label = Nothing
        Select Case True
            Case caja Is Fecha3
                If Fecha2.FechaCadena <> "" AndAlso Fecha3.FechaCadena <> "" AndAlso Fecha3.FechaDate <= Fecha2.FechaDate Then
                    Principal.Mensaje("La vigencia hasta debe ser posterior a la vigencia desde", Me.WinPopup1)
                    Fecha3.Focus()
                End If
                Exit Sub
            Case caja Is TextBox25
                If texto <> "" AndAlso Not IsDate(texto) Then Principal.Mensaje("No ha ingresado una fecha correcta", Me.WinPopup1) : TextBox25.Focus()
                Exit Sub
            Case caja Is TxtMoneda11
                TxtMoneda11.TextoText(TxtMoneda11.Text)
                Exit Sub
            Case caja Is TextBox6
                Dim existente As Long = f.Validar_Tabla("CODPOLIZA", "POLIZAS", "NUMPOLIZA", texto, Principal.EmpCodigo)
                If existente <> 0 AndAlso existente <> CLng(Val(TextBox4.Text)) Then
                    Principal.Mensaje("Poliza ya Existe...Verifique!!!", Me.WinPopup1)
                    TextBox6.Focus()
                End If
                Exit Sub
            Case caja Is TextBox17
                caja.Tag = f.Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", texto, Principal.EmpCodigo) : descripcion = Label9
                descripcion.Text = f.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "NUMSUCURSAL", texto, Principal.EmpCodigo)
            Case caja Is TextBox2
                caja.Tag = f.Validar_Tabla("CODSECCION", "TIPOSECCION", "NUMSECCION", texto) : descripcion = Label10
                descripcion.Text = f.Descripcion_Tabla3("DESSECCION", "TIPOSECCION", "NUMSECCION", texto)
            Case caja Is TextBox3
                caja.Tag = f.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", texto, Principal.EmpCodigo) : descripcion = Label11
                descripcion.Text = f.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", texto, Principal.EmpCodigo)
            Case caja Is TextBox5
                descripcion = Label17
                descripcion.Text = f.Descripcion_Tabla("DESRESPONSABLE", "RESPONSABLE", "NUMRESPONSABLE", texto, Principal.EmpCodigo)
                caja.Tag = If(descripcion.Text = "0", 0, 1)
            Case caja Is TextBox7
                caja.Tag = f.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", texto, Principal.EmpCodigo) : descripcion = Label37
                descripcion.Text = f.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", texto, Principal.EmpCodigo)
            Case caja Is TextBox8
                caja.Tag = f.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", texto, Principal.EmpCodigo) : descripcion = Label16
                descripcion.Text = f.Descripcion_Tabla("RTRIM(APELLIDO)+', '+RTRIM(NOMBRE)", "PROVEEDOR", "NUMPROVEEDOR", texto, Principal.EmpCodigo)
            Case caja Is TextBox9
                caja.Tag = f.Validar_Tabla("CODCLIENTE", "CLIENTES", "NUMCLIENTE", texto, Principal.EmpCodigo) : descripcion = Label19
                descripcion.Text = f.Descripcion_Tabla("RTRIM(APELLIDO)+', '+RTRIM(NOMBRE)", "CLIENTES", "NUMCLIENTE", texto, Principal.EmpCodigo)
        End Select
        If texto <> "" AndAlso Val(caja.Tag) = 0 Then
            descripcion.Text = ""
            Principal.Mensaje("Codigo no existe...Verifique!!!", Me.WinPopup1)
            caja.Focus()
        ElseIf caja Is TextBox7 Then
            DecimalMoneda()
            MonedaCotizacion()
        End If
    End Sub

End Class
