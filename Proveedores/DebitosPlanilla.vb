Imports System.Xml
Imports CrystalDecisions.CrystalReports.Engine

''' <summary>
''' Movimientos > Planilla > Consulta de Planilla ("Planilla - Forma de Pago"), whose designer piece
''' was all there was: the arrows and Buscar show a payment sheet (SentPlanilla), its instalments
''' ("Mostrar Detalle") and its cheques (SentPlanilla1.CargarDebito); Nuevo enters cheques for one of
''' its suppliers in the Parametros boxes (the disk adds the line, the bin takes it out) and Grabar
''' saves them through SentDebitos.Insertar (DEBITOS, the chequebook's last number, the link to the
''' instalments' payment orders); Imprimir shows the sheet with its cheques.
''' </summary>
Partial Class DebitosPlanilla

    Private sentPlanilla As New SentPlanilla.SentPlanilla
    Private sentPlanilla1 As New SentPlanilla1.SentPlanilla1
    Private sentDebitos As New SentDebitos.SentDebitos
    Private sentFuncion As New Funcion.Funcion
    Private dtCodigo As DataTable
    Private CargarDatos As Boolean = True
    Private detDebitos As DataTable
    Private detalle As DataTable
    Private Color1, Color2 As String
    Private nuevoPermitido As Boolean

#Region "Carga"

    Private Sub DebitosPlanilla_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        ' Nuevo follows the permission the menu gave it.
        nuevoPermitido = cmdNuevo.Enabled
        Texto()
        MakeTableDebitos()
        Limpiar()
        Configuraciones()
        HabilitarBotones()
        VerificarDatos()
    End Sub

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        If ClientRectangle.Width = 0 OrElse ClientRectangle.Height = 0 Then Exit Sub
        Using brocha As New Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brocha, ClientRectangle)
        End Using
    End Sub

    Private Sub Configuraciones()
        Dim archivo As New IO.FileInfo(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location) & "\ElriVo.xml")
        Dim documento As New XmlDocument
        documento.Load(archivo.FullName)
        For Each nodo As XmlNode In documento("configuration")("Usuario")
            If nodo.Name <> "add" Then Continue For
            Dim clave As String = nodo.Attributes.GetNamedItem("key").Value
            Dim valor As String = nodo.Attributes.GetNamedItem("value").Value
            If clave = Me.Name Then Me.WindowState = If(valor = "1", FormWindowState.Maximized, FormWindowState.Normal)
            If clave = Me.Name & "Color1" Then TopLeftColor.Color = LeerColor(valor)
            If clave = Me.Name & "Color2" Then BottomRightColor.Color = LeerColor(valor)
        Next
    End Sub

    Private Sub Texto()
        Label32.Text = "Sucursal"
        Label1.Text = "Proveedor"
        Label2.Text = "Tipo de Comprobante"
        Label3.Text = "Número"
        Label4.Text = "Fecha"
        Label5.Text = "Moneda"
        Label6.Text = "Cotización 1"
        Label7.Text = "Cotización 2"
        Label11.Text = "Fecha"
        Label8.Text = "Banco"
        Label10.Text = "Nº de Cuenta"
        Label17.Text = "Tipo de Movimiento"
        Label23.Text = "Tipo de Cheque"
        Label12.Text = "NºBoleta/Cheque"
        Label25.Text = "Fecha de Vencimiento"
        Label24.Text = "Importe"
        Label26.Text = "Nombre Beneficiario"
        Panel1.Visible = False
        dgDebitos.ReadOnly = True
        dgDetalle.ReadOnly = True
    End Sub

    ''' <summary>The sheet's cheques; CODDEBITO is 0 on a line not saved yet.</summary>
    Private Sub MakeTableDebitos()
        detDebitos = New DataTable("Debitos")
        For Each columna As String In {"Lin", "CodBanco", "CodTipoCheque", "CodTipoDebito", "CODDEBITO", "codproveedor", "Debitado"}
            detDebitos.Columns.Add(columna, GetType(Long))
        Next
        For Each columna As String In {"Fecha", "FechaVencimiento", "Banco", "Cuenta", "NroCheque", "ImporteCheque", "PROVEEDOR", "Beneficiario"}
            detDebitos.Columns.Add(columna, GetType(String))
        Next
    End Sub

    Private Sub Limpiar()
        Me.Tag = 0
        For Each caja As Control In {TextBox17, Label31, TextBox2, Label19, TextBox3, Label20, Textbox4, Fecha2, TextBox6, Label21, TxtMoneda1, TxtMoneda2, TxtMoneda12, TxtMoneda8, TxtMoneda9, TxtMoneda4}
            caja.Text = ""
        Next
        TextBox2.Tag = 0
        LimpiarCheque()
        detDebitos.Rows.Clear()
        detalle = Nothing
        dgDetalle.DataSource = Nothing
        dgDebitos.DataSource = Nothing
    End Sub

    Private Sub LimpiarCheque()
        For Each caja As Control In {Fecha1, TextBox14, Label16, TextBox5, Label9, TextBox8, Label13, TextBox15, Label22, TextBox1, Fecha3, TxtMoneda3, TextBox12}
            caja.Text = ""
        Next
        For Each caja As TextBox In {TextBox14, TextBox5, TextBox8, TextBox15}
            caja.Tag = 0
        Next
    End Sub

    ''' <summary>Browsing; Nuevo, Grabar and the line's buttons as the editing allows.</summary>
    Private Sub HabilitarBotones()
        For Each boton As Button In {cmdPrimero, cmdAnterior, cmdSiguiente, cmdUltimo, cmdBuscar, cmdImprimir}
            boton.Enabled = True
        Next
        cmdNuevo.Enabled = nuevoPermitido
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdModificar.Enabled = False
        cmdEliminar.Enabled = False
        Volcar2.Visible = False
        Borrar2.Visible = False
        TextBox2.ReadOnly = True
    End Sub

    Private Sub DeshabilitarBotones()
        For Each boton As Button In {cmdPrimero, cmdAnterior, cmdSiguiente, cmdUltimo, cmdBuscar, cmdImprimir, cmdNuevo}
            boton.Enabled = False
        Next
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        Volcar2.Visible = True
        Borrar2.Visible = True
        TextBox2.ReadOnly = False
        Panel1.Visible = False
    End Sub

#End Region

#Region "Consulta"

    Private Sub VerificarDatos()
        If CargarDatos Then
            dtCodigo = sentPlanilla1.DsRecorrerCodigo(EmpCodigo).Copy
            CargarDatos = False
        End If
    End Sub

    Private Sub Mover(ByVal posicion As Integer)
        VerificarDatos()
        If dtCodigo.Rows.Count = 0 Then Exit Sub
        Me.BindingContext(dtCodigo).Position = posicion
        Mostrar(CLng(dtCodigo.Rows(Me.BindingContext(dtCodigo).Position)("CODPLANILLA")))
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPrimero.Click
        Mover(0)
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAnterior.Click
        VerificarDatos()
        Mover(Me.BindingContext(dtCodigo).Position - 1)
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSiguiente.Click
        VerificarDatos()
        Mover(Me.BindingContext(dtCodigo).Position + 1)
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUltimo.Click
        VerificarDatos()
        Mover(dtCodigo.Rows.Count - 1)
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBuscar.Click
        Buscar_Tabla("PLANILLA", "CONVERT(VARCHAR(10),FECHAPLANILLA,103)", "CODPLANILLA", "NUMPLANILLA", "Buscar Planilla")
        If Campo_clave_tablas <> "0" Then Mostrar(CLng(Campo_clave_tablas))
    End Sub

    ''' <summary>The sheet: its header, its instalments and its cheques (with their total).</summary>
    Private Sub Mostrar(ByVal codigo As Long)
        Limpiar()
        Dim cabecera As DataTable = sentPlanilla.DsRecorrerDescripcion(codigo)
        If cabecera.Rows.Count = 0 Then Exit Sub
        Dim fila As DataRow = cabecera.Rows(0)
        Me.Tag = codigo
        TextBox17.Text = fila("NUMSUCURSAL").ToString : TextBox17.Tag = fila("CODSUCURSAL") : Label31.Text = fila("DESSUCURSAL").ToString
        TextBox3.Text = fila("NUMTIPOCOMPRO").ToString : Label20.Text = fila("DESCOMPROBANTE").ToString
        Textbox4.Text = fila("NUMPLANILLA").ToString
        Fecha2.Text = fila("FECHAPLANILLA").ToString
        TextBox6.Text = fila("NUMMONEDA").ToString : TextBox6.Tag = fila("CODMONEDA") : Label21.Text = fila("DESMONEDA").ToString
        Dim decimales As Integer = If(Val(sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", fila("CODMONEDA"), EmpCodigo)) = 0, 0, CANDECIMALESIMPORTE)
        For Each importe As TxtMoneda.TxtMoneda In {TxtMoneda12, TxtMoneda8, TxtMoneda9, TxtMoneda3, TxtMoneda4}
            importe.TxtMonedaDecimales = decimales
        Next
        TxtMoneda1.TextoSQL(fila("COTIZACION1"))
        TxtMoneda2.TextoSQL(fila("COTIZACION2"))
        TxtMoneda12.TextoSQL(fila("TOTALFACTURAS"))
        TxtMoneda8.TextoSQL(fila("TOTALRETENCION"))
        TxtMoneda9.TextoSQL(fila("TOTALPLANILLA"))
        detalle = sentPlanilla.CargarDetalleTable(codigo)
        dgDetalle.DataSource = detalle
        For Each cheque As DataRow In sentPlanilla1.CargarDebito(codigo).Rows
            detDebitos.Rows.Add(detDebitos.Rows.Count + 1, cheque("CODBANCO"), cheque("CODTIPOCHEQUE"), 0, cheque("CODDEBITO"), cheque("CODPROVEEDOR"), 0,
                                cheque("FECHA"), cheque("FECHAVENCIMIENTO"), cheque("BANCO"), cheque("CUENTA"), cheque("NROCHEQUE").ToString,
                                Formato(cheque("IMPORTECHEQUE")), sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PROVEEDOR", "CODPROVEEDOR", cheque("CODPROVEEDOR"), EmpCodigo),
                                cheque("BENEFICIARIO").ToString.Trim)
        Next
        MostrarDebitos()
    End Sub

    Private Sub MostrarDebitos()
        Dim total As Decimal = 0
        For Each cheque As DataRow In detDebitos.Rows
            total += CDec(cheque("ImporteCheque"))
        Next
        TxtMoneda4.TextoSQL(total)
        dgDebitos.DataSource = Nothing
        If detDebitos.Rows.Count > 0 Then dgDebitos.DataSource = detDebitos
    End Sub

    Private Function Formato(ByVal valor As Object) As String
        Dim caja As New TxtMoneda.TxtMoneda
        caja.TxtMonedaDecimales = TxtMoneda4.TxtMonedaDecimales
        caja.TextoSQL(valor)
        Return caja.Text
    End Function

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Panel1.Visible = Not Panel1.Visible
        If Panel1.Visible Then Panel1.BringToFront()
    End Sub

    ''' <summary>A click on a cheque shows it in the Parametros boxes while browsing.</summary>
    Private Sub dgDebitos_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles dgDebitos.MouseUp
        If cmdGrabar.Enabled Then Exit Sub
        Dim fila As Integer = dgDebitos.HitTest(e.X, e.Y).Row
        If fila < 0 OrElse fila >= detDebitos.Rows.Count Then Exit Sub
        Dim cheque As DataRow = detDebitos.Rows(fila)
        Fecha1.Text = cheque("Fecha").ToString
        TextBox14.Text = sentFuncion.Descripcion_Tabla("NUMBANCO", "BANCO", "CODBANCO", cheque("CodBanco"), EmpCodigo)
        Label16.Text = cheque("Banco").ToString
        TextBox5.Text = cheque("Cuenta").ToString
        TextBox15.Text = sentFuncion.Descripcion_Tabla("NUMTIPOCHEQUE", "TIPOCHEQUE", "CODTIPOCHEQUE", cheque("CodTipoCheque"), EmpCodigo)
        TextBox1.Text = cheque("NroCheque").ToString
        Fecha3.Text = cheque("FechaVencimiento").ToString
        TxtMoneda3.Text = cheque("ImporteCheque").ToString
        TextBox12.Text = cheque("Beneficiario").ToString
    End Sub

    ''' <summary>The sheet shown, its instalments and its cheques, in the report window.</summary>
    Private Sub cmdImprimir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdImprimir.Click
        If Val(Me.Tag) = 0 Then
            Mensaje("Seleccione una planilla", WinPopup1) : Exit Sub
        End If
        Dim datos As New DataSet("Planilla")
        datos.Tables.Add(sentPlanilla.DsRecorrerDescripcion(CLng(Me.Tag)).Copy)
        datos.Tables.Add(detalle.Copy)
        datos.Tables.Add(detDebitos.Copy)
        Dim reporte As New ReportDocument
        reporte.SetDataSource(datos)
        Dim ver As New VerInformes
        ver.Text = "Planilla " & Textbox4.Text
        ver.MyCrystalReportViewer1.ReportSource = reporte
        ver.Show()
    End Sub

#End Region

#Region "Cheques"

    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNuevo.Click
        If Val(Me.Tag) = 0 Then
            Mensaje("Seleccione una planilla", WinPopup1) : Exit Sub
        End If
        DeshabilitarBotones()
        LimpiarCheque()
        Fecha1.Text = Today.ToString("dd/MM/yyyy")
        TextBox2.Focus()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancelar.Click
        HabilitarBotones()
        Mostrar(CLng(Me.Tag))
    End Sub

    ''' <summary>The supplier the cheque pays, one of the sheet's.</summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox2.Validated
        If TextBox2.ReadOnly Then Exit Sub
        TextBox2.Tag = 0
        Label19.Text = ""
        If TextBox2.Text.Trim = "" Then Exit Sub
        Dim codigo As Long = sentFuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox2.Text.Trim, EmpCodigo)
        If codigo = 0 OrElse detalle.Select("CODPROVEEDOR = " & codigo).Length = 0 Then
            Mensaje("El proveedor no está en la planilla", WinPopup1) : TextBox2.Focus() : Exit Sub
        End If
        TextBox2.Tag = codigo
        Label19.Text = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PROVEEDOR", "CODPROVEEDOR", codigo, EmpCodigo)
        If TextBox12.Text.Trim = "" Then TextBox12.Text = Label19.Text
    End Sub

    Private Sub TextBox14_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox14.Validated
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox14, Label16, "CODBANCO", "BANCO", "DESBANCO", "NUMBANCO", EmpCodigo), WinPopup1)
    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox5.Validated
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox5, Label9, "CODBANCO", "CUENTABANCARIA", "DESCRIPCION", "CODBANCO = " & Val(TextBox14.Tag) & " AND NUMCUENTA", EmpCodigo), WinPopup1)
    End Sub

    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox8.Validated
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox8, Label13, "CODTIPODEBITO", "TIPODEBITO", "DESTIPODEBITO", "NUMTIPODEBITO", EmpCodigo), WinPopup1)
    End Sub

    ''' <summary>The cheque type; the number proposed is the next of the account's chequebook.</summary>
    Private Sub TextBox15_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox15.Validated
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox15, Label22, "CODTIPOCHEQUE", "TIPOCHEQUE", "DESTIPOCHEQUE", "NUMTIPOCHEQUE", EmpCodigo), WinPopup1)
        If Val(TextBox15.Tag) = 0 OrElse TextBox1.Text.Trim <> "" Then Exit Sub
        Dim siguiente As String = sentFuncion.Descripcion_Tabla("ULTIMONUMERO + 1", "CHEQUERA", "CODBANCO = " & Val(TextBox14.Tag) & " AND CODTIPOCHEQUE = " & Val(TextBox15.Tag) & " AND NUMCUENTA", TextBox5.Text.Trim, EmpCodigo)
        If Val(siguiente) <> 0 Then TextBox1.Text = CStr(Val(siguiente))
    End Sub

    ''' <summary>Adds the cheque typed to the sheet's cheques.</summary>
    Private Sub Volcar2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Volcar2.Click
        Dim faltante As KeyValuePair(Of Control, String) = Nothing
        For Each campo As KeyValuePair(Of Control, String) In {New KeyValuePair(Of Control, String)(TextBox2, "Ingrese un Proveedor"),
                                                                New KeyValuePair(Of Control, String)(TextBox14, "Ingrese un Banco"),
                                                                New KeyValuePair(Of Control, String)(TextBox5, "Ingrese una Cuenta"),
                                                                New KeyValuePair(Of Control, String)(TextBox8, "Ingrese un Tipo de Débito"),
                                                                New KeyValuePair(Of Control, String)(TextBox15, "Ingrese un Tipo de Cheque")}
            If Val(campo.Key.Tag) = 0 Then
                Mensaje(campo.Value, WinPopup1) : campo.Key.Focus() : Exit Sub
            End If
        Next
        If Val(TextBox1.Text) = 0 Then
            Mensaje("Ingrese un Numero", WinPopup1) : TextBox1.Focus() : Exit Sub
        End If
        If Fecha1.FechaCadena = "" OrElse Fecha3.FechaCadena = "" Then
            Mensaje("Ingrese la Fecha y el Vencimiento", WinPopup1) : Fecha1.Focus() : Exit Sub
        End If
        TxtMoneda3.TextoText(TxtMoneda3.Text)
        If CDec(Val(TxtMoneda3.TxtMonedaBase)) <= 0 Then
            Mensaje("Ingrese el Importe", WinPopup1) : TxtMoneda3.Focus() : Exit Sub
        End If
        For Each cheque As DataRow In detDebitos.Rows
            If CLng(cheque("CodBanco")) = CLng(TextBox14.Tag) AndAlso cheque("Cuenta").ToString.Trim = TextBox5.Text.Trim AndAlso Val(cheque("NroCheque")) = Val(TextBox1.Text) Then
                Mensaje("Ya ha ingresado este Cheque", WinPopup1) : TextBox1.Focus() : Exit Sub
            End If
        Next
        detDebitos.Rows.Add(detDebitos.Rows.Count + 1, TextBox14.Tag, TextBox15.Tag, TextBox8.Tag, 0, TextBox2.Tag, If(Fecha1.FechaDate < Fecha3.FechaDate, 1, 0),
                            Fecha1.FechaCadena, Fecha3.FechaCadena, Label16.Text, TextBox5.Text.Trim, CStr(Val(TextBox1.Text)), TxtMoneda3.Text, Label19.Text, TextBox12.Text.Trim)
        MostrarDebitos()
        Dim fecha As String = Fecha1.Text
        LimpiarCheque()
        Fecha1.Text = fecha
    End Sub

    ''' <summary>Takes out the cheque chosen in the grid, if it is not saved yet.</summary>
    Private Sub Borrar2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Borrar2.Click
        Dim fila As Integer = dgDebitos.CurrentRowIndex
        If fila < 0 OrElse fila >= detDebitos.Rows.Count OrElse CLng(detDebitos.Rows(fila)("CODDEBITO")) <> 0 Then Exit Sub
        detDebitos.Rows.RemoveAt(fila)
        MostrarDebitos()
    End Sub

    ''' <summary>Saves the new cheques, each linked to its supplier's instalments of the sheet.</summary>
    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdGrabar.Click
        Dim nuevos As DataTable = detDebitos.Clone
        For Each cheque As DataRow In detDebitos.Select("CODDEBITO = 0")
            nuevos.ImportRow(cheque)
        Next
        If nuevos.Rows.Count = 0 Then
            Mensaje("Ingrese al menos un cheque", WinPopup1) : TextBox14.Focus() : Exit Sub
        End If
        If sentDebitos.Insertar(UsuCodigo, EmpCodigo, TxtMoneda1.Text, TxtMoneda2.Text, CLng(Me.Tag), nuevos, New DataTable, detalle,
                                CInt(Val(TxtMoneda4.TxtMonedaDecimales)), CLng(TextBox17.Tag)) Then
            Mensaje("Registro guardado correctamente", WinPopup1)
            HabilitarBotones()
            Mostrar(CLng(Me.Tag))
        End If
    End Sub

#End Region

End Class
