Imports System.Math

' The parts of the withholding voucher screen that no piece held: its toolbar (new, save, modify,
' delete, cancel, search, the moves over the company's vouchers), the decimals of the currency and
' the messages in its pop-up, after ComprobanteRetencionTesakaRenta, the screen that holds them.
Partial Public Class ComprobanteRetenTotal
    Inherits System.Windows.Forms.Form

    ''' <summary>Shows a message in the screen's pop-up; "0" means there is nothing to say.</summary>
    Sub Mensaje(ByVal mensaje_desplegar As String)
        Principal.Mensaje(mensaje_desplegar, Me.WinPopup1)
    End Sub

    ''' <summary>The decimals of the voucher's currency (TextBox18) for its amounts.</summary>
    Sub decimalmoneda()
        decimales = CInt(Val(sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", Me.TextBox18.Text, EmpCodigo)))
        If decimales = 0 Then
            candecimales = 0
        Else
            candecimales = CANDECIMALESIMPORTE
        End If
        For Each importe As TxtMoneda.TxtMoneda In New TxtMoneda.TxtMoneda() {TxtMoneda2, TxtMoneda3, TxtMoneda4, TxtMoneda5, TxtMoneda6, TxtMoneda8, TxtMoneda22}
            importe.TxtMonedaDecimales = candecimales
        Next
    End Sub

    ''' <summary>Reloads the codes of the company's vouchers while CargarDatos is set.</summary>
    Private Sub VerificarDatos()
        If CargarDatos Then
            ds = sentRetencion.DsRecorrerCodigo(EmpCodigo)
            CargarDatos = False
        End If
    End Sub

    Private Sub Mover(ByVal posicion As Integer)
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position = posicion
        AsignarDataBinds(ds)
    End Sub

    Public Sub Primero()
        Mover(0)
    End Sub

    Public Sub Siguiente()
        VerificarDatos()
        Mover(Me.BindingContext(ds, "Table").Position + 1)
    End Sub

    Public Sub Anterior()
        VerificarDatos()
        Mover(Me.BindingContext(ds, "Table").Position - 1)
    End Sub

    Public Sub Ultimo()
        VerificarDatos()
        Mover(Me.BindingContext(ds, "Table").Count - 1)
    End Sub

    Private Sub Botones(ByVal editando As Boolean)
        cmdGrabar.Enabled = editando
        cmdCancelar.Enabled = editando
        For Each boton As Control In New Control() {cmdNuevo, cmdModificar, cmdEliminar, cmdbuscar, cmdPrimero, cmdAnterior, cmdSiguiente, cmdUltimo}
            boton.Enabled = Not editando
        Next
    End Sub

    ''' <summary>Empties the voucher, its purchases and its credit notes for a new one.</summary>
    Public Sub Nuevo()
        For Each texto As TextBox In New TextBox() {TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, TextBox9, TextBox10, TextBox13, TextBox14, TextBox17}
            texto.DataBindings.Clear()
            texto.Text = ""
            texto.Tag = 0
        Next
        For Each importe As TxtMoneda.TxtMoneda In New TxtMoneda.TxtMoneda() {TxtMoneda2, TxtMoneda3, TxtMoneda4, TxtMoneda5, TxtMoneda6, TxtMoneda7, TxtMoneda8, TxtMoneda9, TxtMoneda10, TxtMoneda22}
            importe.DataBindings.Clear()
            importe.TextoSQL(0)
        Next
        TextBox11.DataBindings.Clear()
        TextBox11.Text = Today.ToString("dd/MM/yyyy")
        dtCompras.Rows.Clear()
        dtPagoRetenNc.Rows.Clear()
        MonedaPredeterminada()
        Me.cmdGrabar.Text = "&Grabar"
        Botones(True)
        TextBox17.Focus()
    End Sub

    ''' <summary>Lets the loaded voucher be changed; Grabar then saves it over the stored one.</summary>
    Public Sub Modificar()
        If Val(TextBox4.Text) = 0 Then Exit Sub
        Me.cmdGrabar.Text = "&Grabar Mod."
        Botones(True)
        TextBox9.Focus()
    End Sub

    Public Sub Cancelar()
        Me.cmdGrabar.Text = "&Grabar"
        Botones(False)
        CargarDatos = True
        Primero()
    End Sub

    ''' <summary>
    ''' Saves the voucher: its header and totals, the IVA withholding when IVA is ticked and the
    ''' income-tax one when RENTA is, with the purchases and credit notes it covers.
    ''' </summary>
    Public Sub Grabar()
        If Val(TextBox17.Tag) = 0 Then
            Mensaje("Ingrese un Comprobante")
            TextBox17.Focus()
        ElseIf TextBox5.Text.Trim = "" Then
            Mensaje("Ingrese un Número")
            TextBox5.Focus()
        ElseIf Not IsDate(TextBox11.Text) Then
            Mensaje("Ingrese una Fecha para el Comprobante")
            TextBox11.Focus()
        ElseIf Val(TextBox10.Tag) = 0 Then
            Mensaje("Ingrese el Proveedor")
            TextBox10.Focus()
        ElseIf dtCompras.Rows.Count = 0 Then
            Mensaje("Ingrese las compras de la retención")
            TextBox7.Focus()
        Else
            Dim grabado As Boolean
            If Me.cmdGrabar.Text = "&Grabar Mod." Then
                grabado = sentRetencion.Modificar(Val(TextBox4.Text), TextBox5.Text.Trim, CDate(TextBox11.Text), TextBox9.Text.Trim, TxtMoneda4.Text, TxtMoneda2.Text, TxtMoneda3.Text, _
                                                  Val(TextBox10.Tag), TxtMoneda5.Text, CInt(Val(TxtMoneda10.TxtMonedaBase)), Val(TxtMoneda10.Tag), dtCompras, dtPagoRetenNc, COHEFICIENTE, _
                                                  TextBox13.Text.Trim, TextBox14.Text.Trim, TxtMoneda22.Text, TxtMoneda8.Text, Val(TextBox18.Tag), CInt(Val(TxtMoneda18.TxtMonedaBase)), _
                                                  CInt(Val(TxtMoneda17.TxtMonedaBase)), UsuCodigo, EmpCodigo, SucCodigo)
            Else
                grabado = sentRetencion.InsertarTotal(TextBox5.Text.Trim, CDate(TextBox11.Text), TextBox9.Text.Trim, TxtMoneda4.Text, TxtMoneda2.Text, TxtMoneda3.Text, Val(TextBox10.Tag), _
                                                      TxtMoneda5.Text, TxtMoneda22.Text, Val(TxtMoneda10.TxtMonedaBase), Val(TxtMoneda7.TxtMonedaBase), Val(TxtMoneda10.Tag), Val(TxtMoneda7.Tag), _
                                                      dtCompras, COHEFICIENTE, dtPagoRetenNc, TextBox13.Text.Trim, TextBox14.Text.Trim, TxtMoneda22.Text, TxtMoneda8.Text, SucCodigo, _
                                                      Val(TextBox18.Tag), CInt(Val(TxtMoneda18.TxtMonedaBase)), CInt(Val(TxtMoneda17.TxtMonedaBase)), UsuCodigo, EmpCodigo, _
                                                      If(FlatCheckBox2.Checked, 1, 0), If(FlatCheckBox1.Checked, 1, 0), Val(TextBox17.Tag))
            End If
            If grabado Then
                Mensaje("Registro guardado correctamente")
                Me.cmdGrabar.Text = "&Grabar"
                Botones(False)
                CargarDatos = True
                Ultimo()
            Else
                Mensaje("El registro no se ha guardado")
            End If
        End If
    End Sub

    ''' <summary>Deletes the loaded voucher, once confirmed.</summary>
    Public Sub Eliminar()
        If Val(TextBox4.Text) = 0 Then Exit Sub
        Dim confirmar As New frmMensaje
        confirmar.lblMensaje.Text = "Esta seguro de eliminar este registro?"
        confirmar.ShowDialog()
        If confirmar.DialogResult <> Windows.Forms.DialogResult.Yes Then Exit Sub
        If sentRetencion.Eliminar(Val(TextBox4.Text), TextBox5.Text.Trim, TextBox11.Text, Today.ToString("dd/MM/yyyy"), Val(TextBox10.Tag), dtCompras, SucCodigo, UsuCodigo, EmpCodigo, _
                                  TextBox18.Text, TxtMoneda18.Text, TxtMoneda17.Text, TxtMoneda2.Text) Then
            Mensaje("Registro Eliminado")
            CargarDatos = True
            Primero()
        Else
            Mensaje("Registro no fue Eliminado")
        End If
    End Sub

    ''' <summary>Finds a voucher of the company and loads it.</summary>
    Public Sub BUSCAR()
        Buscar_Tabla("PAGORETENCION P INNER JOIN PROVEEDOR PR ON P.CODPROVEEDOR = PR.CODPROVEEDOR ", _
                     "RTRIM(PR.APELLIDO) + ' ' + RTRIM(PR.NOMBRE)", "P.CODRETEN", "P.NUMRETEN", "Buscar Retención", "P.CODEMPRESA = ", "", "", _
                     "CONVERT(VARCHAR(10),P.FECHA,103)", "Fecha", "", "", "", "", "", "", "")
        If Campo_clave_tablas <> "0" Then
            AsignarDataBindsBuscar(Val(Campo_clave_tablas))
            CargarDatos = True
        End If
    End Sub

End Class
