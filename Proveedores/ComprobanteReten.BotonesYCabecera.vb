' What ComprobanteReten lacked to open and do its jobs, from ComprobanteRetenTotal (the form it was cloned from):
' its constructor, its own events (Load, Closing, Resize, the colour pickers), the toolbar (new, save, delete,
' cancel, search, the moves over the company's vouchers; Grabar also saves a voucher being modified), the loading of a
' voucher and the header boxes' handlers, adapted to SentRetencion.Retencion, the data class this screen declares.
Imports System.Math
Imports System.Xml
Imports Funcion.Cadenas

Partial Public Class ComprobanteReten
    Inherits System.Windows.Forms.Form

    Private dtCodigo As New DataTable
    Private ceros As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        sentFuncion = New Funcion.Funcion
        sentRetencion = New SentRetencion.Retencion
        dtCompras = New DataTable
        dtPagoRetenNc = New DataTable
        dsCompras = New DataSet
        dsPagoRetenNc = New DataSet
        DsMover = New DataSet
        ann = New Funcion.Sistema
        cod_Empresa = Principal.EmpCodigo
        CargarDatos = True
    End Sub

#Region "Formulario"

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Me.Refresh()
        color1 = Me.TopLeftColor.Color.Name.ToString
        color2 = Me.BottomRightColor.Color.Name.ToString
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim brush As Brush
        Try
            brush = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            If Not brush Is Nothing Then brush.Dispose()
        End Try
    End Sub

    Private Sub ComprobanteReten_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub

    Sub Configuraciones()
        Dim Archivo As New IO.FileInfo(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) + "\ElriVo.xml")
        Dim Documento As New XmlDocument()
        Documento.Load(Archivo.FullName)
        For Each Nodo As XmlNode In Documento("configuration")("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = "ComprobanteRetenColor1" Then Me.TopLeftColor.Color = LeerColor(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                If Nodo.Attributes.GetNamedItem("key").Value = "ComprobanteRetenColor2" Then Me.BottomRightColor.Color = LeerColor(Nodo.Attributes.GetNamedItem("value").Value.ToString)
            End If
        Next
    End Sub

    Private Sub ComprobanteReten_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim Archivo As New IO.FileInfo(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) + "\ElriVo.xml")
        Dim Documento As New XmlDocument()
        Documento.Load(Archivo.FullName)
        For Each Nodo As XmlNode In Documento("configuration")("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = "ComprobanteRetenColor1" Then Nodo.Attributes.GetNamedItem("value").Value = color1
                If Nodo.Attributes.GetNamedItem("key").Value = "ComprobanteRetenColor2" Then Nodo.Attributes.GetNamedItem("value").Value = color2
            End If
        Next
        Documento.Save(Archivo.FullName)
    End Sub

    Private Sub ComprobanteReten_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        MakeTablePagoRetenNc()
        Configuraciones()
        Botones(False)
        Primero()
        Me.cmdNuevo.Focus()
    End Sub

#End Region

#Region "Barra de herramientas"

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
            dtCodigo = sentRetencion.DsRecorrerCodigo(EmpCodigo).Copy
            CargarDatos = False
        End If
    End Sub

    Private Sub Mover(ByVal posicion As Integer)
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = posicion
        If dtCodigo.Rows.Count > 0 Then AsignarDataBinds(CLng(dtCodigo.Rows(Me.BindingContext(dtCodigo).Position)("CODRETEN")))
    End Sub

    Public Sub Primero()
        Mover(0)
    End Sub

    Public Sub Siguiente()
        VerificarDatos()
        Mover(Me.BindingContext(dtCodigo).Position + 1)
    End Sub

    Public Sub Anterior()
        VerificarDatos()
        Mover(Me.BindingContext(dtCodigo).Position - 1)
    End Sub

    Public Sub Ultimo()
        VerificarDatos()
        Mover(Me.BindingContext(dtCodigo).Count - 1)
    End Sub

    Private Sub Botones(ByVal editando As Boolean)
        cmdGrabar.Enabled = editando
        cmdCancelar.Enabled = editando
        For Each boton As Control In New Control() {cmdNuevo, cmdEliminar, cmdbuscar, cmdPrimero, cmdAnterior, cmdSiguiente, cmdUltimo}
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
                grabado = sentRetencion.Insertar(TextBox5.Text.Trim, CDate(TextBox11.Text), TextBox9.Text.Trim, TxtMoneda4.Text, TxtMoneda2.Text, TxtMoneda3.Text, Val(TextBox10.Tag), _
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
                                  TextBox18.Text, TxtMoneda18.Text, TxtMoneda17.Text, TxtMoneda5.Text) Then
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
            AsignarDataBinds(Val(Campo_clave_tablas))
            CargarDatos = True
        End If
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub
    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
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
    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub

#End Region

#Region "Comprobante"

    ''' <summary>Shows the voucher of the code: its header in its currency, its purchases and their totals.</summary>
    Private Sub AsignarDataBinds(ByVal codigo As Long)
        For Each control As Control In New Control() {TextBox5, TextBox1, TextBox2, TextBox3, TextBox11, TextBox10, TextBox17, Label39, TextBox9, TextBox13, TextBox14, TextBox18, _
                                                       TxtMoneda18, TxtMoneda17, TxtMoneda4, TxtMoneda2, TxtMoneda3, TxtMoneda5, TxtMoneda8, TxtMoneda22}
            control.DataBindings.Clear()
        Next
        TextBox4.Text = codigo
        If codigo = 0 Then Exit Sub

        DsMover = sentRetencion.DsRecorrerDescripcion(codigo, EmpCodigo)
        TextBox5.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMRETEN"))
        TextBox18.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODMONEDA"))
        TextBox18.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMMONEDA"))
        TextBox17.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCOMPROBANTE"))
        TextBox17.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODCOMPROBANTE"))
        Label39.DataBindings.Add(New Binding("Text", DsMover, "Table.DESCOMPROBANTE"))
        TextBox11.DataBindings.Add(New Binding("Text", DsMover, "Table.FECHA"))
        TextBox10.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMPROVEEDOR"))
        TextBox10.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODPROVEEDOR"))
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.RUC"))
        TextBox1.DataBindings.Add(New Binding("Text", DsMover, "table.PROVEEDOR"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "table.DIRECCION"))
        TxtMoneda18.DataBindings.Add(New Binding("Text", DsMover, "Table.COTIZACION1"))
        TxtMoneda17.DataBindings.Add(New Binding("Text", DsMover, "Table.COTIZACION2"))
        TxtMoneda18.TextoSQL(TxtMoneda18.Text)
        TxtMoneda17.TextoSQL(TxtMoneda17.Text)
        TextBox9.DataBindings.Add(New Binding("Text", DsMover, "table.CONCEPTO"))
        TextBox13.DataBindings.Add(New Binding("Text", DsMover, "Table.RESPONSABLE"))
        TextBox14.DataBindings.Add(New Binding("Text", DsMover, "Table.RUCRESPONSABLE"))
        If TxtMoneda18.Text = "" Then
            MonedaPredeterminada()
        End If
        decimalmoneda()
        ' The stored amounts come in the base currency; they are shown in the voucher's.
        For Each par As KeyValuePair(Of TxtMoneda.TxtMoneda, String) In New Dictionary(Of TxtMoneda.TxtMoneda, String) From { _
                {TxtMoneda22, "VALORRENTA"}, {TxtMoneda2, "MONTO"}, {TxtMoneda3, "BASE"}, {TxtMoneda4, "VALORIVA"}, {TxtMoneda8, "VALORRENTA2"}, {TxtMoneda5, "RETENCION"}}
            If DsMover.Tables(0).Rows.Count > 0 Then
                par.Key.Text = Math.Round(CType(DsMover.Tables(0).Rows(0)(par.Value), Double) / CType(TxtMoneda18.Text, Double), candecimales)
                If CountOccurrences(par.Key.Text, ",") = 0 Then
                    par.Key.TextoSQL(par.Key.Text)
                End If
            End If
        Next
        dgCompras.TableStyles.Clear()
        dgCompras.DataSource = Nothing
        dtCompras.Clear()
        dtPagoRetenNc.Clear()
        MakeDatasetPagoRetenNcBinds()
        Mostrar_datagrid_Pago()
        llenar_dgCompras()
        make_total()
        For Each control As Control In New Control() {TextBox5, TextBox1, TextBox2, TextBox3, TextBox11, TextBox10, TextBox17, Label39, TextBox9, TextBox13, TextBox14, TextBox18, TxtMoneda18, TxtMoneda17}
            control.DataBindings.Clear()
        Next
    End Sub

    ''' <summary>Sums the amount columns over every purchase row into the voucher's totals.</summary>
    Private Sub make_total()
        Dim j As Long
        Dim basex, totalcom, retenx, retencionx2 As Decimal
        If dtCompras.Rows.Count > 0 Then
            For j = 0 To dtCompras.Rows.Count - 1
                retencionx2 = retencionx2 + dtCompras.Rows(j).Item("TotalIva")
                retenx = retenx + dtCompras.Rows(j).Item("RetenCompra")
                totalcom = totalcom + dtCompras.Rows(j).Item("TotalCompra")
                basex = basex + dtCompras.Rows(j).Item("BaseAfecta")
            Next
            TxtMoneda2.Text = totalcom
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
            TxtMoneda3.Text = basex
            TxtMoneda3.TextoSQL(TxtMoneda3.Text)
            TxtMoneda4.Text = retencionx2
            TxtMoneda4.TextoSQL(TxtMoneda4.Text)
            TxtMoneda5.Text = retenx
            TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        End If
    End Sub

    ''' <summary>The purchases of the loaded voucher, one row per invoice line, in the voucher's currency.</summary>
    Private Sub llenar_dgCompras()
        condicion = False
        If Not dsCompras.Tables.Contains("dtCompras") Then
            dsCompras = New DataSet
            MakeTableCompras()
            dsCompras.Tables.Add(dtCompras)
        End If
        drc = sentRetencion.drDetCompras(Val(Me.TextBox4.Text), EmpCodigo)
        Try
            While drc.Read()
                numComprobante = drc("NUMTIPOCOMPRO")
                CODCOMPRA = drc("CODCOMPRA")
                NUMCOMPRA = drc("NUMCOMPRA")
                FechaCompra = CDate(drc("FECHACOMPRA"))
                TxtMoneda1.Text = Math.Round((drc("TOTALCOMPRA") - drc("TOTALCOMPROBANTE")) / TxtMoneda18.Text, candecimales)
                TxtMoneda14.Text = Math.Round((drc("TOTALIVA") - drc("TOTALIVA1")) / TxtMoneda18.Text, candecimales)
                BASEAFECTA = drc("TOTALGRAVADA") - drc("TOTALGRAVADA1")
                TxtMoneda10.Text = drc("PORCENTAJE")
                TxtMoneda10.TextoSQL(TxtMoneda10.Text)
                TxtMoneda10.Tag = drc("CODTIPORETEN")
                TxtMoneda11.Text = Math.Round(drc("IMPORTE") / TxtMoneda18.Text, candecimales)
                For Each importe As TxtMoneda.TxtMoneda In New TxtMoneda.TxtMoneda() {TxtMoneda1, TxtMoneda14, TxtMoneda11}
                    If CountOccurrences(importe.Text, ",") = 0 Then
                        importe.TextoSQL(importe.Text)
                    End If
                Next
                TOTALSINIVA = drc("TOTALSINIVA") - drc("TOTALSINIVA1")
                MonedaCompra = drc("CODMONEDA")
                MONEDACOMPRASTR = sentFuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", MonedaCompra, EmpCodigo)
                Cot1Compra = drc("COTIZACION1")
                Cot2Compra = drc("COTIZACION2")
                MakeDatasetcompras()
            End While
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            drc.Close()
        End Try
        MakeStyleCompra()
        Mostrar_datagrid()
        Limpiar_dgCompras()
    End Sub

#End Region

#Region "Cabecera"

    Private Sub SeleccionaTexto(ByRef textbox As TextBox)
        textbox.SelectionStart = 0
        textbox.SelectionLength = Len(textbox.Text)
        textbox.Focus()
    End Sub

    Private Sub MonedaPredeterminada()
        Try
            Dim dt As New DataSet
            dt = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            TextBox18.DataBindings.Clear()
            TextBox18.DataBindings.Add(New System.Windows.Forms.Binding("Text", dt, "Table.NUMMONEDA"))
            TextBox18.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dt, "Table.CODMONEDA"))
            MonedaCotizacion()
        Catch
        Finally
            If TextBox18.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una")
            End If
        End Try
    End Sub

    Private Sub PorcentajePredeterminado()
        Try
            Dim dt As New DataSet
            TxtMoneda10.Text = ""
            dt = sentFuncion.Predeterminado("CODTIPORETEN", "PORCENTAJE", "DESTIPORETEN", "TIPORETENCION", EmpCodigo, "PRIORIDAD")
            TxtMoneda10.DataBindings.Clear()
            TxtMoneda10.DataBindings.Add(New System.Windows.Forms.Binding("Text", dt, "Table.PORCENTAJE"))
            TxtMoneda10.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dt, "Table.CODTIPORETEN"))
        Catch
        Finally
            If TxtMoneda10.Text = "" Then
                Mensaje("No existe un porcentaje predeterminado, por favor ingrese uno")
            End If
        End Try
    End Sub

    Private Sub MonedaCotizacion()
        Try
            Dim dt As New DataSet
            If TextBox11.Text = "" Then
                Mensaje("Debe ingresar una fecha..!!!")
                TextBox11.Focus()
                Exit Sub
            End If
            dt = sentFuncion.Moneda_Cotizacion(EmpCodigo, TextBox18.Tag, TextBox11.Text)
            TxtMoneda17.DataBindings.Clear()
            TxtMoneda18.DataBindings.Clear()
            TxtMoneda18.DataBindings.Add(New System.Windows.Forms.Binding("Text", dt, "Table.Cotizacion1Venta"))
            TxtMoneda18.TextoSQL(TxtMoneda18.Text)
            TxtMoneda17.DataBindings.Add(New System.Windows.Forms.Binding("text", dt, "Table.Cotizacion2Venta"))
            TxtMoneda17.TextoSQL(TxtMoneda17.Text)
        Catch
        Finally
            If TxtMoneda18.Text = "" OrElse CDbl(TxtMoneda18.Text) = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & TextBox11.Text & " , por favor ingrese una")
            End If
        End Try
    End Sub

    Private Sub TxtMoneda10_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda10.GotFocus
        Call PorcentajePredeterminado()
        TxtMoneda10.TextoSQL(TxtMoneda10.Text)
    End Sub

    Private Sub TextBox18_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox18.Validated
        If cmdGrabar.Enabled And cmdGrabar.Text = "&Grabar" Then
            TextBox18.Text = (TextBox18.Text).ToUpper
            TextBox18.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox18.Text, EmpCodigo)
            If TextBox18.Tag = 0 Then
                Mensaje("Codigo no existe...Verifique!!!")
                TextBox18.Focus()
            Else
                decimalmoneda()
                MonedaCotizacion()
            End If
        End If
    End Sub

    Private Sub TextBox17_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.Validated
        If TextBox17.Text.Trim.Length > 0 Then
            Dim msj As String
            Dim l As Integer
            Dim t As String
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
                Label40.Text = sentRetencion.MaximoMas1("ULTIMO", "DETPC WHERE CODCOMPROBANTE =" & TextBox17.Tag & " AND CODEMPRESA =" & EmpCodigo & " AND CODSUCURSAL =" & SucCodigo & "")
                maximo = sentRetencion.MaximoMas1("ULTIMO", "DETPC WHERE CODCOMPROBANTE =" & TextBox17.Tag & " AND CODEMPRESA =" & EmpCodigo & " AND CODSUCURSAL =" & SucCodigo & " AND IP ='" & IpMaquina & "'")
                msj = sentRetencion.rango2("RANGO2", "DETPC", "CODCOMPROBANTE", TextBox17.Tag, EmpCodigo, " AND CODSUCURSAL = " & SucCodigo & " AND IP ='" & IpMaquina & "'")
                If (maximo = 0) Then
                    Mensaje("Rango no establecida...Verifique!!!! ")
                ElseIf maximo > Val(msj) Then
                    Mensaje("Tipo de Comprobante no disponible...Verifique!!!")
                    SeleccionaTexto(Me.TextBox17)
                    TextBox5.Text = ""
                    Me.Label39.Text = ""
                Else
                    t = maximo
                    If Len(t) < 13 Then
                        For l = Len(t) + 1 To 7
                            t = "0" & t
                            ceros = ceros & "0"
                        Next
                    End If
                    TextBox5.Text = SucursalTimbrado & CajaTimbrado & t
                End If
            End If
        End If
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox6, Label11, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", CLng(Principal.EmpCodigo)))
    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        If TextBox5.Text <> "" Then
            If cmdGrabar.Enabled And cmdGrabar.Text = "&Grabar" Then
                If sentFuncion.Validar_Tabla("CODRETEN", "PAGORETENCION", "NUMRETEN", TextBox5.Text.Trim(), Principal.EmpCodigo) = 0 Then
                    Call Mensaje("Código Nuevo!!!") : TextBox11.Focus()
                Else
                    Call Mensaje("Código Existe..!!!") : TextBox5.Text = "" : TextBox5.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub FlatCheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FlatCheckBox1.CheckedChanged
        If FlatCheckBox1.Checked = False Then
            GroupBox3.Enabled = False
            TxtMoneda6.Text = 0
            TxtMoneda7.Text = 0
            TxtMoneda22.Text = 0
            condicion_guardar_renta = 0
        Else
            GroupBox3.Enabled = True
            GroupBox5.Enabled = True
            condicion_guardar_renta = 1
        End If
    End Sub

    Private Sub FlatCheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FlatCheckBox2.CheckedChanged
        If estado = 0 Then
            Panel2.Enabled = FlatCheckBox2.Checked
            condicion_guardar_iva = If(FlatCheckBox2.Checked, 1, 0)
        End If
    End Sub

#End Region

End Class
