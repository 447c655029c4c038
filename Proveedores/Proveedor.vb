''' <summary>
''' Archivos > Proveedores: the suppliers (PROVEEDOR) through their data class SentProiveedor.Proveedor
''' (027), on the shared maintenance form. TextBox1 is the supplier's code: its Tag the key of the
''' supplier shown, as the withholding screen reads it back after opening this one with the key in Tag.
''' Cuentas bancarias opens ProveedorCuenta on the supplier shown.
''' </summary>
Public Class Proveedor
    Inherits Mantenimiento

    Private ReadOnly sentProveedor As New SentProiveedor.Proveedor
    Friend WithEvents TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, TextBox6, TextBox7, TextBox8, TextBox9, TextBox10, TextBox11, TextBox12, TextBox13 As TextBox
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents cboZona, cboCuenta, cboCuentaAnticipo, cboIdentificacion As ComboBox
    Friend WithEvents chkExento, chkIrp As CheckBox
    Friend WithEvents cmdCuentas As Button
    ''' <summary>The cash-flow item the supplier has (no screen of this program chooses it); kept as it is.</summary>
    Private codTipoFlujoDet As String = ""

    Public Sub New()
        MyBase.New()
        Name = "Proveedor"
        Text = "Proveedores"
        SinDescripcion()
        TextBox1 = New TextBox With {.MaxLength = 10, .CharacterCasing = CharacterCasing.Upper}
        CampoClave = TextBox1
        Campo("Código", TextBox1)
        Campo("Apellido / Razón Social", Caja(TextBox2, 60))
        Campo("Nombre", Caja(TextBox3, 60))
        Campo("DNI", Caja(TextBox4, 20))
        Campo("RUC", Caja(TextBox5, 20))
        Campo("Dirección", Caja(TextBox6, 200))
        cboZona = New ComboBox
        Campo("Zona", cboZona)
        Campo("Teléfono", Caja(TextBox7, 30))
        Campo("Celular", Caja(TextBox8, 30))
        Campo("Fax", Caja(TextBox9, 30))
        Campo("E-mail", Caja(TextBox10, 200))
        Campo("Web", Caja(TextBox11, 200))
        cboCuenta = New ComboBox
        Campo("Cuenta Contable", cboCuenta)
        cboCuentaAnticipo = New ComboBox
        Campo("Cta. Proveed. CH difer.", cboCuentaAnticipo)
        Campo("Observación", Caja(TextBox12, 200))
        Campo("Nro. Timbrado", Caja(TextBox13, 20))
        Fecha1 = New Fecha.Fecha
        Campo("Validez Timbrado", Fecha1)
        cboIdentificacion = New ComboBox
        Campo("Tipo Identificación", cboIdentificacion)
        chkExento = New CheckBox With {.Text = "Exento de Retención", .AutoSize = True}
        Campo("", chkExento)
        chkIrp = New CheckBox With {.Text = "IRP", .AutoSize = True}
        Campo("", chkIrp)
        cmdCuentas = New Button With {.Text = "Cuentas &Bancarias", .Width = 150}
        Campo("", cmdCuentas)
    End Sub

    ''' <summary>The key chosen in a list, 0 for none.</summary>
    Private Shared Function Clave(ByVal combo As ComboBox) As Long
        Return CLng(Val(If(combo.SelectedValue, 0)))
    End Function

    ''' <summary>Chooses in a list the row of the key (none for 0 or NULL).</summary>
    Private Shared Sub Elegir(ByVal combo As ComboBox, ByVal clave As Object)
        combo.SelectedIndex = -1
        If IsDBNull(clave) OrElse Val(clave) = 0 Then Exit Sub
        For i As Integer = 0 To combo.Items.Count - 1
            If Val(CType(combo.Items(i), DataRowView)(combo.ValueMember)) = Val(clave) Then combo.SelectedIndex = i
        Next
    End Sub

    Private Shared Function Caja(ByRef nueva As TextBox, ByVal largo As Integer) As TextBox
        nueva = New TextBox With {.MaxLength = largo, .Width = 300}
        Return nueva
    End Function

    ''' <summary>Opened with a supplier's key in Tag (the withholding screen does so), it shows that supplier.</summary>
    Private Sub Proveedor_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If Val(Tag) <> 0 Then
            Codigo = CLng(Val(Tag))
            Mostrar(Codigo)
        End If
    End Sub

    Private Sub cmdCuentas_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCuentas.Click
        If Codigo = 0 Then
            Mensaje("No hay un proveedor para ver sus cuentas bancarias")
            Exit Sub
        End If
        Using frm As New ProveedorCuenta
            frm.desdeMaestroPro = True
            frm.txtProveedor.Tag = Codigo
            frm.txtProveedor.Text = TextBox1.Text
            frm.ShowDialog()
        End Using
    End Sub

    Protected Overrides Sub CargarListas()
        Dim zonas As DataTable = sentProveedor.Zona(EmpCodigo).Copy
        Dim vacia As DataRow = zonas.NewRow
        vacia("CODIGO") = 0
        vacia("DESCRIPCION") = ""
        zonas.Rows.InsertAt(vacia, 0)
        cboZona.DropDownStyle = ComboBoxStyle.DropDownList
        cboZona.DisplayMember = "DESCRIPCION"
        cboZona.ValueMember = "CODIGO"
        cboZona.DataSource = zonas
        Dim cuentas As New TablaSimple("PLANCUENTAS", "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "CODEMPRESA", "")
        Lista(cboCuenta, cuentas, True)
        Lista(cboCuentaAnticipo, cuentas, True)
        Lista(cboIdentificacion, New TablaSimple("TIPOIDENTIFICACION", "CODIDENTIFICACION", "", "DESCRIPCION", "", ""), True)
    End Sub

    Protected Overrides Function RecorrerCodigo() As DataTable
        Return sentProveedor.DsRecorrerCodigo(EmpCodigo).Copy
    End Function

    Protected Overrides Sub Mostrar(ByVal clave As Long)
        Dim dt As DataTable = sentProveedor.DsRecorrerDescripcion(clave)
        If dt.Rows.Count = 0 Then
            Limpiar()
            Exit Sub
        End If
        Dim fila As DataRow = dt.Rows(0)
        TextBox1.Tag = clave
        Poner(TextBox1, fila("NUMPROVEEDOR"))
        Poner(TextBox2, fila("APELLIDO"))
        Poner(TextBox3, fila("NOMBRE"))
        Poner(TextBox4, fila("NUMCEDULA"))
        Poner(TextBox5, fila("RUC"))
        Poner(TextBox6, fila("DIRECCION"))
        Elegir(cboZona, fila("CODZONA"))
        Poner(TextBox7, fila("TELEFONO"))
        Poner(TextBox8, fila("CELULAR"))
        Poner(TextBox9, fila("FAX"))
        Poner(TextBox10, fila("EMAIL"))
        Poner(TextBox11, fila("WEB"))
        Elegir(cboCuenta, fila("CUENTAPROVEEDOR"))
        ' The second account is not among the columns of DsRecorrerDescripcion.
        Elegir(cboCuentaAnticipo, Val(Descripcion_Tabla("CODPLANCTAANTICIPO", "PROVEEDOR", "CODPROVEEDOR", CStr(clave), EmpCodigo)))
        Poner(TextBox12, fila("OBSERVACION"))
        Poner(TextBox13, fila("TIMBRADO"))
        Poner(Fecha1, fila("VALIDEZ"))
        Elegir(cboIdentificacion, fila("TIPOIDENTIFICACION"))
        Poner(chkExento, fila("EXENTO"))
        Poner(chkIrp, fila("IRP"))
        codTipoFlujoDet = CStr(fila("CODTIPOFLUJODET"))
    End Sub

    Protected Overrides Sub Limpiar()
        MyBase.Limpiar()
        TextBox1.Tag = 0
        codTipoFlujoDet = ""
    End Sub

    Protected Overrides Function Validar() As String
        If TextBox1.Text.Trim = "" Then Return "Debe ingresar el Código de proveedor."
        If TextBox2.Text.Trim = "" Then Return "Debe ingresar la Razón Social del proveedor."
        If EsNuevo AndAlso Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox1.Text.Trim, EmpCodigo) > 0 Then Return "Verifique... Codigo ya Existe"
        If Fecha1.Text.Trim <> "" AndAlso Fecha1.FechaCadena = "" Then Return Fecha1.Mensaje
        Return ""
    End Function

    Protected Overrides Function GrabarNuevo() As Long
        If sentProveedor.Insertar(TextBox1.Text.Trim, TextBox2.Text.Trim, TextBox3.Text.Trim, TextBox4.Text.Trim, TextBox5.Text.Trim, TextBox6.Text.Trim,
                                  Clave(cboZona), TextBox7.Text.Trim, TextBox8.Text.Trim, TextBox9.Text.Trim, TextBox10.Text.Trim, TextBox11.Text.Trim,
                                  CStr(Clave(cboCuenta)), TextBox12.Text.Trim, TextBox13.Text.Trim, Fecha1.FechaCadena, CByte(Valor(chkExento)), codTipoFlujoDet,
                                  UsuCodigo, EmpCodigo, CStr(Clave(cboCuentaAnticipo)), CByte(Valor(chkIrp)), CStr(Clave(cboIdentificacion))) Then Return -1
        Return 0
    End Function

    Protected Overrides Function GrabarModificacion() As Boolean
        Return sentProveedor.Modificar(Codigo, TextBox1.Text.Trim, TextBox2.Text.Trim, TextBox3.Text.Trim, TextBox4.Text.Trim, TextBox5.Text.Trim, TextBox6.Text.Trim,
                                       Clave(cboZona), TextBox7.Text.Trim, TextBox8.Text.Trim, TextBox9.Text.Trim, TextBox10.Text.Trim, TextBox11.Text.Trim,
                                       CStr(Clave(cboCuenta)), TextBox12.Text.Trim, TextBox13.Text.Trim, Fecha1.FechaCadena, CByte(Valor(chkExento)), codTipoFlujoDet,
                                       UsuCodigo, EmpCodigo, CStr(Clave(cboCuentaAnticipo)), CByte(Valor(chkIrp)), CStr(Clave(cboIdentificacion)))
    End Function

    Protected Overrides Function Borrar() As Boolean
        Return sentProveedor.Eliminar(Codigo, TextBox1.Text.Trim, TextBox4.Text.Trim, TextBox5.Text.Trim, TextBox2.Text.Trim, TextBox3.Text.Trim, UsuCodigo, EmpCodigo)
    End Function

    Protected Overrides Function BuscarRegistro() As String
        Return BuscarEn("PROVEEDOR", "RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR")
    End Function

    Protected Overrides Function PreguntaEliminar() As String
        Return "Esta seguro de eliminar el proveedor " & TextBox2.Text.Trim & " " & TextBox3.Text.Trim & "?"
    End Function

End Class
