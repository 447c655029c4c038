' Voids a supplier retention voucher. The user picks a voucher type in TextBox3 and a retention
' number in TextBox4, pressing * in either box to open a search. When TextBox4 is validated, the
' supplier, date, amount, exchange rates and currency of that retention are read from
' PAGORETENCION into controls and fields. Anular then checks the inputs and the voucher state,
' asks for confirmation and passes those loaded values to sentRetencion.AnularRetencion, so
' TextBox4 must be validated before the void button is used. The form also paints a diagonal
' gradient whose two colours are read from, and saved back to, an XML file next to the assembly.
Imports WinPopup.Winpopup
Imports System.Xml
Imports Funcion.Funcion
Imports System.IO
Imports System.Reflection

Public Class AnularRetencion
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' sentRetencion performs the void itself, while sentFuncion serves every lookup and validation
    ''' on this form.
    ''' </summary>
    Dim sentRetencion As New SentRetencion.Retencion
    ''' <summary>
    ''' Filled in TextBox4_Validated and reset by Limpiar; Anular looks the branch up again into
    ''' sucursal instead of reading this field.
    ''' </summary>
    Dim codSucursal As Int64
    Dim dtDetalle As DataTable
    Dim dtCobranza As DataTable
#End Region
#Region " Variables "

    ''' <summary>
    ''' Colour names recorded on each colour change and written back to the settings file when the
    ''' form closes.
    ''' </summary>
    Private color1 As String
    Private color2 As String
    Dim sucursal As Int64
    Dim moneda As Int64
    ''' <summary>
    ''' Retention date as dd/mm/yyyy text (SQL Server CONVERT style 103), loaded on validation and
    ''' passed to AnularRetencion.
    ''' </summary>
    Dim fechaFac As String
    ''' <summary>
    ''' These two boxes are never added to the form in this code; they only hold the voucher's
    ''' exchange rates so their base values can be passed to AnularRetencion.
    ''' </summary>
    Dim txtCot1 As New TxtMoneda.TxtMoneda
    Dim txtCot2 As New TxtMoneda.TxtMoneda
    Dim TipoFactura As Byte
#End Region

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

#Region "Codigo por mi Generado"
    ''' <summary>
    ''' Repaints the gradient and stores the new colour names for _Closing to persist.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        color1 = Me.TopLeftColor.Color.Name.ToString
        color2 = Me.BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Fills the whole client area with a gradient running from the top-left colour to the
    ''' bottom-right colour.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim b As Drawing.Brush = Nothing

        Try
            b = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, _
                                                  Me.BottomRightColor.Color, _
                                                  Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(b, Me.ClientRectangle)
        Catch
        Finally
            ' The brush is disposed even if FillRectangle throws; the empty Catch swallows paint
            ' errors, leaving the background unpainted.
            If Not (b Is Nothing) Then
                b.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is sized to the client rectangle, so a resize must trigger a full repaint.
    ''' </summary>
    Private Sub Caja_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

#End Region

#Region "RUTINAS"
    ''' <summary>
    ''' Runs from Load after Limpiar. Only "add" nodes are examined, and a key matching neither
    ''' colour leaves the designer colours in place. A missing file or element makes Load throw.
    ''' </summary>
    Public Sub Configuraciones()
        Dim ass As Assembly = Assembly.GetExecutingAssembly
        Dim path As String = ass.Location
        Dim dir As String = path
        dir = System.IO.Path.GetDirectoryName(path)
        Dim fichero As New FileInfo(dir & "\ElriVo.xml")
        Dim docXML As New XmlDocument
        ' Without a resolver, external references inside the settings file are not fetched.
        docXML.XmlResolver = Nothing
        docXML.Load(fichero.FullName)
        ' The settings file sits next to the assembly. Keys are the form Name plus "Color1" or
        ' "Color2", and values are colour names for LeerColor.
        For Each nodo As XmlNode In docXML("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    Me.TopLeftColor.Color = LeerColor(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Me.BottomRightColor.Color = LeerColor(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes color1 and color2 into the matching "add" entries of the same file Configuraciones
    ''' reads, then saves it. Keys absent from the file are not created.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim ass As Assembly = Assembly.GetExecutingAssembly
        Dim path As String = ass.Location
        Dim dir As String = path
        dir = System.IO.Path.GetDirectoryName(path)
        Dim fichero As New FileInfo(dir & "\ElriVo.xml")
        Dim docXML As New XmlDocument
        docXML.XmlResolver = Nothing
        docXML.Load(fichero.FullName)

        For Each nodo As XmlNode In docXML("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Me.color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Me.color2
                End If
            End If
        Next
        docXML.Save(fichero.FullName)
    End Sub

    ''' <summary>
    ''' Closes the form on Esc (ASCII 27); it is attached to the form's KeyPress in Texto.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Creates the two tables, enlarges the fonts of the voucher number, supplier and amount
    ''' displays, and wires the Esc handler.
    ''' </summary>
    Private Sub Texto()
        dtDetalle = New DataTable("DETALLE")
        dtCobranza = New DataTable("COBRANZA")

        Label3.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox4.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox4.ForeColor = Color.IndianRed
        Label4.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label5.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda4.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)

        AddHandler Me.KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' Tags go back to 0 so Val(Tag) yields 0 in later lookups, and amount boxes return to the
    ''' default decimal count.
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
        codSucursal = 0
        moneda = 0
        fechaFac = ""
        TipoFactura = 0
    End Sub

#End Region

#Region "FORMULARIOS"


    ''' <summary>
    ''' Order matters: events are assigned and fonts set, Limpiar then resets fields before
    ''' Configuraciones applies the saved colours.
    ''' </summary>
    Private Sub Anular_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Texto()
        Limpiar()
        Configuraciones()
        TextBox3.Focus()

    End Sub


    Private Sub btAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnular.Click
        Anular()
    End Sub

#End Region
#Region "EVENTOS"

    ''' <summary>
    ''' Stops at the first failed check: empty type, empty number, voucher already voided, or a
    ''' declined prompt.
    ''' </summary>
    Private Sub Anular()

        Dim popup As WinPopup.WinPopup
        Dim numero As Int64

        If TextBox3.Text = "" Then
            popup = Nothing
            Mensaje("Ingrese un Comprobante", popup)
            TextBox3.Focus()
            Exit Sub
        End If

        If TextBox4.Text = "" Then
            popup = Nothing
            Mensaje("Ingrese un Número", popup)
            TextBox4.Focus()
            Exit Sub
        End If
        ' An ESTADO value of 1 marks the retention as already voided; this check runs before
        ' anything is changed.
        If sentFuncion.Validar_Tabla("ESTADO", "PAGORETENCION", "CODRETEN", Val(TextBox4.Tag), EmpCodigo) = 1 Then
            popup = Nothing
            Mensaje("Esta factura ya está anulada", popup)
            TextBox3.Focus()
            Exit Sub
        End If
        ' A non-zero result means COMPRASRETENCION holds a row for this retention, i.e. it came
        ' from a purchase invoice; the user may still back out.
        numero = sentFuncion.Maximo("CODRETEN", "COMPRASRETENCION WHERE CODRETEN = " & Val(TextBox4.Tag) & "")
        If Val(numero) <> 0 Then
            If MsgBox("Esta Retención fue generada desde una Factura de Compra" & vbNewLine & _
                      "Desea continuar y eliminar la Forma de Pago de la Factura?", _
                      MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Retención") = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        sucursal = sentFuncion.Validar_Tabla("CODSUCURSAL", "PAGORETENCION", "CODRETEN", TextBox4.Tag, EmpCodigo)

        If MsgBox("¿Está seguro de anular este comprobante?", _
                  MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Anular") = MsgBoxResult.Yes Then
            ' Passes the retention code, branch, voucher type code, supplier code as text, the
            ' number, the original date, today's date as the void date, the currency, both rates
            ' and the amount as base values, plus user and company.
            If sentRetencion.AnularRetencion(TextBox4.Tag, sucursal, TextBox3.Tag, CStr(TextBox1.Tag), _
                                             TextBox4.Text.Trim, fechaFac, Today.ToShortDateString, moneda, _
                                             txtCot1.TxtMonedaBase, txtCot2.TxtMonedaBase, TxtMoneda4.TxtMonedaBase, UsuCodigo, EmpCodigo) Then
                popup = Nothing
                Mensaje("Comprobante anulado correctamente", popup)
                ' Clears only on success, so a failed attempt keeps the data for a retry.
                Limpiar()

            Else
                popup = Nothing
                Mensaje("Comprobante no ha sido anulado", popup)
            End If

        End If

        TextBox3.Focus()
    End Sub

    ''' <summary>
    ''' Enter (13) moves on to TextBox4; * (42) opens the voucher-type search. A returned key of "0"
    ''' means nothing was chosen, so the box and its label are cleared. Otherwise the code goes in
    ''' Tag, the number in Text and the description in Label20. Handled keeps the * out of the box.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox4.Focus()
        End If
        If KeyAscii = 42 Then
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
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The search lists retentions with ESTADO = 0, showing supplier name, number and date. Only
    ''' the number text is set here; Tag and the other fields are filled when TextBox4_Validated
    ''' runs.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            cmdAnular.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("PAGORETENCION P INNER JOIN TIPOCOMPROBANTE TC ON P.CODCOMPROBANTE =  TC.CODCOMPROBANTE " & _
                         "INNER JOIN PROVEEDOR PR ON P.CODPROVEEDOR = PR.CODPROVEEDOR ", _
                         "RTRIM(PR.APELLIDO) + ' ' + RTRIM(PR.NOMBRE)", "P.CODRETEN", _
                         "RTRIM(TC.NUMTIPOCOMPRO) + ' ' + RTRIM(P.NUMRETEN)", "Buscar Retención", _
                         "P.ESTADO = 0 AND P.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10),P.FECHA,103)", "Fecha", _
                         " ", "", "", "", "", "", "")
            If Campo_clave_tablas = "0" Then
                TextBox4.Text = ""
            Else
                TextBox4.Text = sentFuncion.Descripcion_Tabla("NUMRETEN", "PAGORETENCION", "CODRETEN", Campo_clave_tablas, EmpCodigo)
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Up and Down both toggle focus between the two entry boxes, as in TextBox4_KeyDown.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
            Case Keys.Down
                TextBox4.Focus()
        End Select
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
            Case Keys.Down
                TextBox3.Focus()

        End Select
    End Sub

    ''' <summary>
    ''' The helper checks the typed type against TIPOCOMPROBANTE and fills Label20; any message it
    ''' returns is shown through Mensaje.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Dim popup As WinPopup.WinPopup
        popup = Nothing

        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(Me.cmdAnular, Me.TextBox3, Me.Label20, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", EmpCodigo), popup)

    End Sub

    ''' <summary>
    ''' The helper needs a label, but the voucher description is not shown. This throwaway one
    ''' receives it. The filter accepts only vouchers not yet voided (ESTADO = 0) of the type
    ''' entered in TextBox3.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Dim descripcion As New Label
        Dim popup As WinPopup.WinPopup

        popup = Nothing

        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(Me.cmdAnular, Me.TextBox4, descripcion, "CODRETEN", "PAGORETENCION", "NUMRETEN", "ESTADO = 0 AND CODCOMPROBANTE = " & Val(TextBox3.Tag) & " AND NUMRETEN", EmpCodigo), popup)
        ' If the helper left the box empty, the voucher was not accepted and every loaded value is
        ' cleared.
        If TextBox4.Text <> "" Then
            codSucursal = sentFuncion.Validar_Tabla("CODSUCURSAL", "PAGORETENCION", "CODRETEN", Val(TextBox4.Tag), EmpCodigo)
            ' The supplier code is kept in TextBox1.Tag, from which the supplier number and full
            ' name are looked up.
            TextBox1.Tag = sentFuncion.Validar_Tabla("CODPROVEEDOR", "PAGORETENCION", "CODRETEN", Val(TextBox4.Tag), EmpCodigo)
            TextBox1.Text = sentFuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Val(TextBox1.Tag), EmpCodigo)
            Label4.Text = sentFuncion.Descripcion_Tabla("LTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE))", "PROVEEDOR", "CODPROVEEDOR", Val(TextBox1.Tag), EmpCodigo)
            fechaFac = sentFuncion.Descripcion_Tabla("CONVERT(VARCHAR(10),FECHA,103)", "PAGORETENCION", "CODRETEN", Val(TextBox4.Tag), EmpCodigo)
            ' The column text carries an expression rather than a plain column, so the amount
            ' shown is MONTOIVA plus MONTORENTA of the retention.
            TxtMoneda4.Text = sentFuncion.Descripcion_Tabla("''), (MONTOIVA + MONTORENTA", "PAGORETENCION", "CODRETEN", Val(Me.TextBox4.Tag), EmpCodigo)

            txtCot1.Text = sentFuncion.Descripcion_Tabla("''), (COTIZACION1", "PAGORETENCION", "CODRETEN", Val(Me.TextBox4.Tag), EmpCodigo)
            txtCot2.Text = sentFuncion.Descripcion_Tabla("''), (COTIZACION2", "PAGORETENCION", "CODRETEN", Val(Me.TextBox4.Tag), EmpCodigo)
            moneda = sentFuncion.Validar_Tabla("CODMONEDA", "PAGORETENCION", "CODRETEN", TextBox4.Tag, EmpCodigo)
            ' A currency stored with 0 decimals shows amount and rates as whole numbers; any other
            ' value uses CANDECIMALESIMPORTE.
            If sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", moneda, EmpCodigo) = 0 Then
                TxtMoneda4.TxtMonedaDecimales = 0
                txtCot1.TxtMonedaDecimales = 0
                txtCot2.TxtMonedaDecimales = 0
            Else
                TxtMoneda4.TxtMonedaDecimales = CANDECIMALESIMPORTE
                txtCot1.TxtMonedaDecimales = CANDECIMALESIMPORTE
                txtCot2.TxtMonedaDecimales = CANDECIMALESIMPORTE
            End If

            ' Runs only after TxtMonedaDecimales is set, so each value is processed with the
            ' currency's decimal count before Anular reads TxtMonedaBase.
            TxtMoneda4.TextoSQL(CStr(TxtMoneda4.Text))
            txtCot1.TextoSQL(CStr(txtCot1.Text))
            txtCot2.TextoSQL(CStr(txtCot2.Text))
        Else
            Limpiar()
        End If
    End Sub

#End Region

   
End Class
