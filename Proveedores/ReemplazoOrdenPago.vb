' Lets the user pick a supplier, a voucher type, one of that supplier's purchase invoices and an
' open payment order, then passes these, along with the invoice data loaded on the way, to
' FacturaAPagarProveedores.ReemplazarOrdenPago. Each entry box offers a '*' lookup through
' Buscar_Tabla and is checked on Validated, which leaves the matched key in the box's Tag.
' Validating the invoice loads its branch, date, total, exchange rates and currency into form
' fields. The payment-order filter and Procesar both read those fields, so the invoice has to be
' validated before the order. The gradient colours are read from ElriVo.xml at load and written
' back to it on close.
Imports System.Drawing.Drawing2D
Imports System.Xml
Imports System.Reflection
Imports System.IO

Public Class ReemplazoOrdenPago
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Query helper behind every lookup, validation and single-value read on this form.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion
    Private sentDebitoProveedor As New SentFacturaPagarProveedores.FacturaAPagarProveedores

    ''' <summary>
    ''' Branch of the validated invoice, set in TextBox4_Validated and zeroed by Limpiar; Procesar
    ''' reads the branch again into sucursal rather than using this value.
    ''' </summary>
    Private codSucursal As Long

    Dim dtDetalle As DataTable
    Dim dtCobranza As DataTable
    Private color1, color2 As String ' colores de la barra de título

    ''' <summary>
    ''' Branch that Procesar reads from COMPRAS just before saving and then passes to
    ''' ReemplazarOrdenPago.
    ''' </summary>
    Dim sucursal As Long
    ''' <summary>
    ''' Currency code of the validated invoice. It is 0 after Limpiar, and while it is 0 the
    ''' payment-order filters ask for CODMONEDA = 0.
    ''' </summary>
    Dim moneda As Long
    ''' <summary>
    ''' Invoice date as text in SQL Server style 103 (dd/mm/yyyy), loaded on invoice validation and
    ''' passed unchanged to the save.
    ''' </summary>
    Dim fechaFac As String
    ''' <summary>
    ''' Created in code rather than placed on the form; these only hold the invoice's two exchange
    ''' rates so that their TxtMonedaBase values can be passed to the save.
    ''' </summary>
    Dim txtCot1 As New TxtMoneda.TxtMoneda
    Dim txtCot2 As New TxtMoneda.TxtMoneda

    Private TipoFactura As Byte
    Private proveedorOp As Long
    Private CodCompraAfectada As Long
    Private canDecimales As Integer

#Region "Modo"

    ''' <summary>
    ''' Repaints with the new colours and keeps their names so that _Closing can write them back and
    ''' Configuraciones can restore them through LeerColor.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Refresh()
        color1 = TopLeftColor.Color.Name.ToString
        color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Replaces the default background with a diagonal gradient over the whole client area. Any
    ''' exception is swallowed, and the background is then simply left unpainted.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim br As System.Drawing.Brush

        Try

            br = New LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(br, ClientRectangle)

        Catch
        Finally
            ' br stays unassigned if the brush constructor throws (for example on an empty client
            ' rectangle), so it is tested before disposal.
            If Not CType(br, Object) Is Nothing Then
                br.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The gradient depends on ClientRectangle, so a full repaint is forced on every resize;
    ''' without it, stretched areas would keep the old gradient.
    ''' </summary>
    Private Sub Caja_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Refresh()
    End Sub

#End Region

#Region "Modulo"

    ''' <summary>
    ''' Texto must run before Limpiar, because it creates the tables and registers the Esc handler.
    ''' Configuraciones runs last so the stored colours override the designer colours.
    ''' </summary>
    Private Sub Anular_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        AsignarEventos(Me)
        Texto()
        Limpiar()
        Configuraciones()
        TextBox3.Focus()

    End Sub

    Private Sub Texto()


        dtDetalle = New DataTable("DETALLE")
        dtCobranza = New DataTable("COBRANZA")


        Label3.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox4.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox4.ForeColor = Color.IndianRed

        Label4.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)

        Label6.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox2.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox2.ForeColor = Color.IndianRed
        Label7.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox5.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox5.ForeColor = Color.IndianRed


        ' Form-level key presses go to Salir, which closes the form on Esc.
        AddHandler KeyPress, AddressOf Salir

    End Sub

    ''' <summary>
    ''' Returns the form to its empty state. Every Tag is set to 0 because Procesar and the lookups
    ''' treat Val(Tag) = 0 as nothing selected. Decimal places go back to CANDECIMALESIMPORTE,
    ''' undoing any zero-decimal currency.
    ''' </summary>
    Private Sub Limpiar()

        TextBox3.Tag = 0
        TextBox3.Text = ""
        Label20.Text = ""

        TextBox4.Text = ""
        TextBox4.Tag = 0

        TextBox1.Tag = 0
        TextBox1.Text = ""
        Label4.Text = ""

        TxtMoneda4.Text = ""
        TxtMoneda4.TxtMonedaDecimales = CANDECIMALESIMPORTE

        txtCot1.Text = ""
        txtCot1.TxtMonedaDecimales = CANDECIMALESIMPORTE

        txtCot2.Text = ""
        txtCot2.TxtMonedaDecimales = CANDECIMALESIMPORTE

        TextBox2.Tag = 0
        TextBox2.Text = ""

        TextBox5.Tag = 0
        TextBox5.Text = ""

        TxtMoneda1.Text = ""
        TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE

        codSucursal = 0
        moneda = 0
        fechaFac = ""
        TipoFactura = 0
        proveedorOp = 0

    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the assembly's folder and looks under configuration/Usuario for add
    ''' keys such as "ReemplazoOrdenPagoColor1". If a key is absent, the designer colours (Ivory,
    ''' DarkSeaGreen) stay. If the file or either element is missing, Load or the loop throws.
    ''' </summary>
    Public Sub Configuraciones()

        Dim asm As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim apppath As String = asm.Location
        Dim appfolder As String

        appfolder = System.IO.Path.GetDirectoryName(apppath)

        Dim fl As New FileInfo(appfolder + "\ElriVo.xml")

        Dim xmlDocument As New XmlDocument
        xmlDocument.Load(fl.FullName)
        Dim node As XmlNode
        For Each node In xmlDocument("configuration")("Usuario")

            If node.Name = "add" Then
                If (node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1") Then
                    TopLeftColor.Color = LeerColor(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If (node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2") Then
                    BottomRightColor.Color = LeerColor(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Rewrites only the Color1/Color2 add entries that already exist under configuration/Usuario;
    ''' a missing key is not created. The file must exist, or Load throws and closing is interrupted
    ''' by the exception.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dim asm As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim apppath As String = asm.Location
        Dim appfolder As String

        appfolder = System.IO.Path.GetDirectoryName(apppath)

        Dim fl As New FileInfo(appfolder + "\ElriVo.xml")


        Dim xmlDocument As New XmlDocument
        xmlDocument.Load(fl.FullName)

        Dim node As XmlNode
        For Each node In xmlDocument("configuration")("Usuario")

            If node.Name = "add" Then
                If (node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1") Then
                    node.Attributes.GetNamedItem("value").Value = color1

                End If
                If (node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2") Then
                    node.Attributes.GetNamedItem("value").Value = color2
                End If
            End If
        Next

        ' Saves the whole document over the same file, so any other settings in it are kept as
        ' they were loaded.
        xmlDocument.Save(fl.FullName)
    End Sub

    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        ' 27 is the ASCII code for Escape.
        Dim key As Short = Asc(e.KeyChar)

        If key = 27 Then Close()

    End Sub

#End Region


    Private Sub btAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProcesar.Click
        Procesar()
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and each failure returns focus to the offending box. Supplier,
    ''' voucher and invoice need only text. The order also needs a non-zero Tag, which only a
    ''' successful TextBox5_Validated leaves.
    ''' </summary>
    Private Sub Procesar()
        If TextBox1.Text = "" Then
            Mensaje("Ingrese un Proveedor")
            TextBox1.Focus()
            Exit Sub
        End If

        If TextBox3.Text = "" Then
            Mensaje("Ingrese un Comprobante")
            TextBox3.Focus()
            Exit Sub
        End If

        If TextBox4.Text = "" Then
            Mensaje("Ingrese un Número de Factura")
            TextBox4.Focus()
            Exit Sub
        End If

        If TextBox5.Text = "" Or Val(TextBox5.Tag) = 0 Then
            Mensaje("Ingrese la nueva Orden de Pago")
            TextBox5.Focus()
            Exit Sub
        End If

        ' proveedorOp is 0 until an order has been validated, so the supplier comparison is
        ' skipped in that case. Otherwise a mismatch only warns, and the user may go on.
        If proveedorOp <> 0 And Val(TextBox1.Tag) <> proveedorOp Then
            If MsgBox("La Orden de Pago corresponde a otro Proveedor." & vbCrLf & _
                                            "¿Desea continuar de todas formas?", MsgBoxStyle.Question + _
                                            MsgBoxStyle.YesNo, "Reemplazar Orden de Pago") = MsgBoxResult.No Then _
                                                TextBox5.Focus() : Exit Sub
        End If

        ' Maximo returns the highest CODCOMPRA in COMPRASFORMAPAGO for this purchase; any non-zero
        ' result means payment rows already exist, and the user is asked whether to continue.
        Dim codComraFormaPago As Long = sentFuncion.Maximo("CODCOMPRA", "COMPRASFORMAPAGO WHERE CODCOMPRA = " & Val(TextBox4.Tag) & "")
        If Val(codComraFormaPago) <> 0 Then
            If MsgBox("Esta Compra ya tiene Forma de Pago." & vbCrLf & _
                                     "¿Desea continuar de todas formas?", MsgBoxStyle.Question + _
                                     MsgBoxStyle.YesNo, "Reemplazar Orden de Pago") = MsgBoxResult.No Then _
                                           TextBox4.Focus() : Exit Sub

        End If

        ' TxtMoneda4 holds the invoice total and TxtMoneda1 the order balance. For example, a
        ' total of 1500 against a balance of 1200 raises the warning, while 1200 against 1500
        ' passes silently.
        If CDec(TxtMoneda4.Text) > CDec(TxtMoneda1.Text) Then
            If MsgBox("El importe de la Orden de Pago es menor al importe de la factura." & vbCrLf & _
                                           "¿Desea continuar de todas formas?", MsgBoxStyle.Question + _
                                           MsgBoxStyle.YesNo, "Reemplazar Orden de Pago") = MsgBoxResult.No Then _
                                               TextBox5.Focus() : Exit Sub

        End If

        sucursal = sentFuncion.Validar_Tabla("CODSUCURSAL", "COMPRAS", "CODCOMPRA", TextBox4.Tag, EmpCodigo)

        If MsgBox("¿Está seguro de realizar este proceso?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Reemplazar Orden de Pago") = MsgBoxResult.Yes Then


            ' Keys come from the Tags and the invoice number from the trimmed text. The date
            ' passed is today's short date, alongside the invoice date loaded earlier. The rates
            ' and the total are passed through TxtMonedaBase, and the order's balance as its
            ' displayed text.
            If sentDebitoProveedor.ReemplazarOrdenPago(TextBox4.Tag, sucursal, _
                                                       TextBox3.Tag, TextBox1.Tag, _
                                                       TextBox4.Text.Trim, _
                                                       fechaFac, Today.ToShortDateString, _
                                                       moneda, txtCot1.TxtMonedaBase, _
                                                       txtCot2.TxtMonedaBase, TxtMoneda4.TxtMonedaBase, _
                                                       Val(TextBox5.Text), TxtMoneda1.Text, UsuCodigo, EmpCodigo) Then

                Mensaje("Registro actualizado correctamente")
                ' The form is cleared only on success; after a failed save the entries stay so the
                ' user can retry.
                Limpiar()
            Else
                Mensaje("Comprobante no ha sido actualizado")
            End If
        End If

        TextBox1.Focus()

    End Sub

    ''' <summary>
    ''' Enter moves focus to the next box. '*' opens the supplier lookup, which returns its choice
    ''' in the Campo_*_tablas globals, with "0" meaning nothing was picked. e.Handled keeps the '*'
    ''' out of the box.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress

        Dim key As Short = Asc(e.KeyChar)

        If key = 13 Then
            TextBox3.Focus()
        End If

        If key = 42 Then

            Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "NUMCEDULA", "CI", "RUC", "RUC", "", "", "", "", "")

            If Campo_clave_tablas = "0" Then
                TextBox1.Tag = 0
                TextBox1.Text = ""
                Label4.Text = ""
            Else
                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = Campo_numero_tablas
                Label4.Text = Campo_descripcion_tablas

            End If
            e.Handled = True
        End If

        If key = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Same Enter/'*' handling as the supplier box, here for the voucher type, with the description
    ''' shown in Label20.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress

        Dim key As Short = Asc(e.KeyChar)

        If key = 13 Then
            TextBox4.Focus()
        End If

        If key = 42 Then

            Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")

            If Campo_clave_tablas = "0" Then
                TextBox3.Tag = 0
                TextBox3.Text = ""
                Label20.Text = ""
            Else
                TextBox3.Tag = Campo_clave_tablas
                TextBox3.Text = Campo_numero_tablas
                Label20.Text = Campo_descripcion_tablas

            End If
            e.Handled = True
        End If

        If key = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' The '*' lookup lists only purchases of the chosen supplier and voucher type, with columns
    ''' for supplier, date and current order. Only the text is filled here; the Tag and the invoice
    ''' data come when TextBox4_Validated runs.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress

        Dim key As Short = Asc(e.KeyChar)

        If key = 13 Then
            TextBox5.Focus()
        End If

        If key = 42 Then
            Buscar_Tabla("TIPOCOMPROBANTE TC, COMPRAS C, PROVEEDOR P", "RTRIM(TC.NUMTIPOCOMPRO) + ' ' + RTRIM(C.NUMCOMPRA)", "C.CODCOMPRA", "RTRIM(C.NUMCOMPRA)", "Buscar Facturas", "TC.CODCOMPROBANTE = C.CODCOMPROBANTE AND C.CODPROVEEDOR = P.CODPROVEEDOR AND P.CODPROVEEDOR = " & Val(TextBox1.Tag) & "  AND C.CODCOMPROBANTE = " & Val(TextBox3.Tag) & " AND  C.CODEMPRESA = ", "", "", "RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE)", "Proveedor", "CONVERT(VARCHAR(10),C.FECHACOMPRA,103)", "Fecha", "RTRIM(C.NROORDEN)", "Orden Pago", "", "", "")
            If Campo_clave_tablas = "0" Then
                TextBox4.Text = ""
            Else
                ' The lookup returns CODCOMPRA, which is turned into the invoice number the user
                ' would type.
                TextBox4.Text = sentFuncion.Descripcion_Tabla("NUMCOMPRA", "COMPRAS", "CODCOMPRA", Campo_clave_tablas, EmpCodigo)
            End If
            e.Handled = True
        End If

        If key = 0 Then
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' The order lookup lists only orders whose balance is non-zero, whose currency equals the
    ''' invoice's, that have no CODCOMPRA and whose ESTADO is 1. Before an invoice is validated,
    ''' moneda is 0, so only orders with currency 0 can appear.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress

        Dim key As Short = Asc(e.KeyChar)

        If key = 13 Then
            cmdProcesar.Focus()
        End If

        If key = 42 Then
            Buscar_Tabla("ORDENPAGO OP INNER JOIN PROVEEDOR P ON OP.CODPROVEEDOR = P.CODPROVEEDOR", "RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE)", "NROORDEN", "OP.NROORDEN", "Buscar Orden de Pago", "(SALDO > 0 OR SALDO < 0) AND CODMONEDA = " & Val(moneda) & " AND CODCOMPRA IS NULL AND ESTADO = 1 AND OP.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10),FECORDEN,103)", "Fecha", "RTRIM(CONCEPTO)", "Concepto", "ISNULL(LTRIM(STR(IMPORTE,18,2)),0)", "Importe", "", "", "")
            If Campo_clave_tablas = "0" Then
                TextBox5.Text = ""
            Else
                TextBox5.Text = Campo_numero_tablas

            End If
            e.Handled = True
        End If

        If key = 0 Then
            e.Handled = True
        End If

    End Sub


    ''' <summary>
    ''' Up and Down move focus around a ring of the four boxes in the order 1, 3, 4, 5 and back to
    ''' 1; each KeyDown handler is one step of that ring.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                TextBox5.Focus()
            Case Keys.Down
                TextBox3.Focus()

        End Select

    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                TextBox1.Focus()
            Case Keys.Down
                TextBox4.Focus()

        End Select

    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                TextBox3.Focus()
            Case Keys.Down
                TextBox5.Focus()

        End Select

    End Sub
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                TextBox4.Focus()
            Case Keys.Down
                TextBox1.Focus()

        End Select

    End Sub

    ''' <summary>
    ''' The validation's returned message is shown through Mensaje. The code after it relies on the
    ''' matched key being left in the box's Tag and the description in the given label.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdProcesar, TextBox1, Label4, "CODPROVEEDOR", "PROVEEDOR", "RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "NUMPROVEEDOR", EmpCodigo))
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdProcesar, TextBox3, Label20, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", EmpCodigo))
    End Sub

    ''' <summary>
    ''' The invoice number is matched only among purchases of the chosen voucher type and supplier,
    ''' because the filter ends in "AND NUMCOMPRA". The throwaway label discards the description.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated

        Dim auxiliar As New Label
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdProcesar, TextBox4, auxiliar, "CODCOMPRA", "COMPRAS", "NUMCOMPRA", "CODCOMPROBANTE = " & Val(TextBox3.Tag) & " AND CODPROVEEDOR =  " & Val(TextBox1.Tag) & " AND NUMCOMPRA", EmpCodigo))
        ' An empty invoice box clears the whole form through Limpiar, including the supplier,
        ' voucher and order already entered.
        If Not TextBox4.Text = "" Then

            codSucursal = sentFuncion.Validar_Tabla("CODSUCURSAL", "COMPRAS", "CODCOMPRA", Val(TextBox4.Tag), EmpCodigo)
            ' TextBox2 shows the order currently recorded on the invoice, beside the replacement
            ' chosen in TextBox5.
            TextBox2.Text = sentFuncion.Descripcion_Tabla("NROORDEN", "COMPRAS", "CODCOMPRA", Val(TextBox4.Tag), EmpCodigo)
            fechaFac = sentFuncion.Descripcion_Tabla("CONVERT(VARCHAR(10),FECHACOMPRA,103)", "COMPRAS", "CODCOMPRA", Val(TextBox4.Tag), EmpCodigo)

            TxtMoneda4.Text = sentFuncion.Descripcion_Tabla("''), (TOTALCOMPRA", "COMPRAS", "CODCOMPRA", Val(TextBox4.Tag), EmpCodigo)
            txtCot1.Text = sentFuncion.Descripcion_Tabla("''), (COTIZACION1", "COMPRAS", "CODCOMPRA", Val(TextBox4.Tag), EmpCodigo)
            txtCot2.Text = sentFuncion.Descripcion_Tabla("''), (COTIZACION2", "COMPRAS", "CODCOMPRA", Val(TextBox4.Tag), EmpCodigo)

            ' moneda also filters the payment-order lookup and validation in TextBox5, so an order
            ' already chosen is checked again against this invoice's currency.
            moneda = sentFuncion.Validar_Tabla("CODMONEDA", "COMPRAS", "CODCOMPRA", TextBox4.Tag, EmpCodigo)

            ' A currency whose DECIMALES is 0 has the total, both rates and the order balance
            ' shown with no decimal places; any other value restores CANDECIMALESIMPORTE.
            If CDbl(sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", moneda, EmpCodigo)) = 0 Then
                TxtMoneda4.TxtMonedaDecimales = 0
                txtCot1.TxtMonedaDecimales = 0
                txtCot2.TxtMonedaDecimales = 0
                TxtMoneda1.TxtMonedaDecimales = 0
            Else
                TxtMoneda4.TxtMonedaDecimales = CANDECIMALESIMPORTE
                txtCot1.TxtMonedaDecimales = CANDECIMALESIMPORTE
                txtCot2.TxtMonedaDecimales = CANDECIMALESIMPORTE
                TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
            End If
            If TextBox5.Text <> "" Then TextBox5_Validated(TextBox5, e)

            TxtMoneda4.TextoSQL(TxtMoneda4.Text)
            txtCot1.TextoSQL(txtCot1.Text)
            txtCot2.TextoSQL(txtCot2.Text)
        Else
            Limpiar()
        End If
    End Sub

    ''' <summary>
    ''' Applies the same filter as the order lookup, so a typed number for a settled, linked,
    ''' inactive or different-currency order leaves Tag at 0, and Procesar then refuses.
    ''' </summary>
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        Dim auxiliar As New Label

        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdProcesar, TextBox5, auxiliar, "NROORDEN", "ORDENPAGO", "FECORDEN", "(SALDO > 0 OR SALDO < 0) AND CODMONEDA = " & Val(moneda) & " AND CODCOMPRA IS NULL AND ESTADO = 1  AND NROORDEN", EmpCodigo))
        If Not Val(TextBox5.Tag) = 0 Then
            ' The order's supplier is kept for the mismatch warning in Procesar.
            proveedorOp = sentFuncion.Validar_Tabla("CODPROVEEDOR", "ORDENPAGO", "NROORDEN", Val(TextBox5.Tag), EmpCodigo)

            ' The order balance goes into TxtMoneda1, which Procesar compares with the invoice
            ' total and passes to the save.
            TxtMoneda1.Text = sentFuncion.Descripcion_Tabla("''), (SALDO", "ORDENPAGO", "NROORDEN", Val(TextBox5.Tag), EmpCodigo)
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        Else
            ' Clearing these prevents the supplier and balance of an earlier order from feeding
            ' Procesar's checks.
            proveedorOp = 0
            auxiliar.Text = ""
            TxtMoneda1.TextoSQL(0)
        End If
    End Sub

End Class
