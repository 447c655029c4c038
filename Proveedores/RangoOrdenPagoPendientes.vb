' Collects ranges of supplier, voucher type, date and currency, plus a cash or credit purchase
' mode. It checks that each range runs low to high and turns the inputs into an SQL condition
' string in condiciones, which cmdMostrar builds just before calling InformeDocumentosPendientes.
' Load resets the inputs, sets the captions and restores window state and gradient colours from
' ElriVo.xml, and Closing writes them back. The report currency in TextBox7 keeps its key in Tag,
' and MonedaPredeterminada, MonedaCotizacion and DecimalMoneda read that Tag to fill the default
' currency, today's selling rate and the decimal count. In the lookup fields an asterisk opens a
' search, Enter and the arrow keys move focus around a fixed cycle, and Validated events turn
' typed codes into descriptions.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports MetroFramework
Imports BD.BD
Imports vb = Microsoft.VisualBasic
Imports System.Math
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Public Class RangoOrdenPagoPendientes

    Dim SentInformes As New SentInformes.Informes
    Dim ann As New Funcion.Sistema

    Private ds As New DataSet, DsMover As New DataSet  'dataset donde voy a cargar mi consulta
    ''' <summary>
    ''' Color1 and Color2 hold the colour names last stored by ColorChanged, and Closing writes them
    ''' to ElriVo.xml. condiciones is emptied and rebuilt on every ArmarCondicion call, so it never
    ''' carries filters from an earlier report.
    ''' </summary>
    Dim Color1, Color2 As String, condiciones As String = ""
    ''' <summary>
    ''' SQL date expression chosen by ArmarCondicion from the selected CheckedListBox1 item and used
    ''' in every date fragment it appends.
    ''' </summary>
    Dim tipofecha As String
    ''' <summary>
    ''' Set by DecimalMoneda: 0 when the report currency's DECIMALES column reads "0", otherwise
    ''' CANDECIMALESIMPORTE.
    ''' </summary>
    Dim canDecimales As Integer
    ''' <summary>
    ''' Stores the colour names so the Closing handler can write them to ElriVo.xml, and
    ''' Configuraciones can read them back with LeerColor.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' The background gradient is built from both colour pickers, so a full repaint is needed
        ' for a new colour to show.
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString ' guardar el color1 en el StartColor
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' LinearGradientBrush throws when the rectangle has zero width or height, as happens while
        ' the form is minimized. The empty Catch lets that paint pass draw nothing instead of
        ' failing.
        Try
            Using brush As New Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
                e.Graphics.FillRectangle(brush, Me.ClientRectangle)
            End Using
        Catch
        End Try
    End Sub
    Private Sub RangoOrdenPagoPendientes_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ' The gradient is stretched over ClientRectangle, so a new size needs the whole surface
        ' repainted, not only the newly exposed strip.
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Restores window state and gradient colours from ElriVo.xml, located next to the executing
    ''' assembly. The file must exist and contain configuration/Usuario. Every "add" element there
    ''' needs a key attribute, or GetNamedItem returns Nothing. A value of "1" maximizes the window;
    ''' any other value leaves it normal.
    ''' </summary>
    Sub Configuraciones()
        Dim Ensamblado As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim Root As String = Ensamblado.Location
        Dim Ubicacion As String = Root
        ' The folder comes from the assembly's own location, not the current directory, so the
        ' settings file is found wherever the program is started from.
        Ubicacion = Path.GetDirectoryName(Root)
        Dim EstructuraArchivo As New FileInfo(Ubicacion + "\" + "ElriVo.xml")
        Dim xmlDoc As New XmlDocument()
        xmlDoc.Load(EstructuraArchivo.FullName)
        Dim Item As XmlNode
        For Each Item In xmlDoc("configuration")("Usuario")
            If Item.Name = "add" Then
                If Item.Attributes.GetNamedItem("key").Value = "RangoOrdenPagoPendientes" Then
                    If Item.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                ' These are separate If tests rather than ElseIf, so each add element is checked
                ' against all three keys. An element that matches none of them is skipped.
                If Item.Attributes.GetNamedItem("key").Value = "RangoOrdenPagoPendientesColor1" Then
                    Me.TopLeftColor.Color = LeerColor(Item.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If Item.Attributes.GetNamedItem("key").Value = "RangoOrdenPagoPendientesColor2" Then
                    Me.BottomRightColor.Color = LeerColor(Item.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Writes only keys that already exist in the file. A key missing from ElriVo.xml is never
    ''' added, so that setting is not persisted.
    ''' </summary>
    Private Sub RangoOrdenPagoPendientes_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim Ensamblado As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim Root As String = Ensamblado.Location
        Dim Ubicacion As String = Root
        Ubicacion = Path.GetDirectoryName(Root)
        Dim EstructuraArchivo As New FileInfo(Ubicacion + "\" + "ElriVo.xml")
        Dim xmlDoc As New XmlDocument
        xmlDoc.Load(EstructuraArchivo.FullName)
        Dim Item As XmlNode
        For Each Item In xmlDoc("configuration")("Usuario")
            If Item.Name = "add" Then
                If Item.Attributes.GetNamedItem("key").Value = "RangoOrdenPagoPendientes" Then
                    ' Minimized is not Maximized, so a form closed while minimized stores "0" and
                    ' reopens in Normal state.
                    If Me.WindowState = FormWindowState.Maximized Then
                        Item.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        Item.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If Item.Attributes.GetNamedItem("key").Value = "RangoOrdenPagoPendientesColor1" Then
                    ' Color.Name gives a name such as "Red" for a known colour and the ARGB value
                    ' in hex for any other colour. That text is what LeerColor receives on the
                    ' next load.
                    Item.Attributes.GetNamedItem("value").Value = Color1
                End If
                If Item.Attributes.GetNamedItem("key").Value = "RangoOrdenPagoPendientesColor2" Then
                    Item.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Save rewrites the whole file in place, so other users' keys in the Usuario section are
        ' kept exactly as they were loaded.
        xmlDoc.Save(EstructuraArchivo.FullName)

    End Sub
    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Asc of the Escape character is 27, the same number as Keys.Escape, so the Short compares
        ' equal to the enum.
        Dim Codigo As Short = Asc(e.KeyChar)
        If Codigo = Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Sub texto()
        Label1.Text = "Desde Fecha"
        Label2.Text = "Hasta Fecha"
        Label3.Text = "Desde Proveedor"
        Label4.Text = "Hasta Proveedor"
        Label20.Text = "Desde Moneda"
        Label22.Text = "Hasta Moneda"
        Label26.Text = "Desde Comprobante"
        Label25.Text = "Hasta Comprobante"
        Label11.Text = "Moneda"
        Label12.Text = "Cotización"
        CheckBox1.Text = "Mostrar total en Cheque"
        CheckBox2.Text = "Una página por Proveedor"
        ' Only one item can be selected at a time, so SelectedIndex names a single date type for
        ' ArmarCondicion.
        CheckedListBox1.SelectionMode = SelectionMode.One
        CheckedListBox1.BackColor = LeerColor(Color1)
        GroupBox1.Text = "Compra"
        FlatRadioButton1.Text = "Todos"
        FlatRadioButton2.Text = "Contado"
        FlatRadioButton3.Text = "Crédito"

        ' Items are cleared before adding, so the list holds exactly Emision at index 0 and
        ' Vencimiento at index 1, the positions limpiar and ArmarCondicion rely on.
        CheckedListBox1.Items.Clear()
        CheckedListBox1.Items.Add("Emision", True)
        CheckedListBox1.Items.Add("Vencimiento", False)

        Tool.SetToolTip(cmdMostrar, "Muestra el Informe")
        Tool.SetToolTip(cmdLimpiar, "Limpia todos los criterios de seleccion")

        ' Load calls texto once. Calling it again would attach Salir a second time, so Escape
        ' would run Close twice.
        AddHandler KeyPress, AddressOf Salir

    End Sub

    ''' <summary>
    ''' Called from Load before texto fills CheckedListBox1, so items 0 and 1 must already exist at
    ''' that point, or SetItemChecked throws. Tags on the supplier and voucher boxes are left as
    ''' they are, because the filters read only Text.
    ''' </summary>
    Sub limpiar()
        Fecha1.Text = ""
        Fecha2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox7.Text = ""
        TextBox10.Text = ""
        TextBox11.Text = ""
        TextBox12.Text = ""
        TextBox13.Text = ""
        TxtMoneda1.Text = ""

        Label7.Text = ""
        Label8.Text = ""
        Label21.Text = ""
        Label23.Text = ""
        Label15.Text = ""
        Label19.Text = ""
        Label24.Text = ""
        CheckedListBox1.SetItemChecked(0, True)
        CheckedListBox1.SetItemChecked(1, False)
        CheckedListBox1.SelectedIndex = 0
        CheckBox1.Checked = False
        CheckBox2.Checked = True
        ' After clearing, the upper date bound defaults to today, while the lower bound stays
        ' empty. ArmarCondicion then emits only a "<= today" date filter.
        Fecha2.Text = Now.ToShortDateString
        FlatRadioButton1.Checked = True
        ' MonedaPredeterminada already calls MonedaCotizacion on success, so after this line the
        ' rate query has run twice.
        MonedaPredeterminada()
        MonedaCotizacion()
        TextBox3.Focus()
    End Sub

    Private Sub MonedaPredeterminada()
        Dim falloConsulta As Boolean = False
        Try
            Dim dsPredetMoneda As New DataSet
            dsPredetMoneda = sentfuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            ' Clearing first matters because adding a second binding to the same property throws.
            ' Without it, every repeated call would fail at the Add.
            TextBox7.DataBindings.Clear()
            Label15.DataBindings.Clear()
            Label15.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsPredetMoneda, "Table.DESMONEDA"))
            TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsPredetMoneda, "Table.NUMMONEDA"))
            ' Tag carries the currency key (CODMONEDA) while Text shows its number.
            ' MonedaCotizacion and DecimalMoneda look the currency up by that Tag.
            TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dsPredetMoneda, "Table.CODMONEDA"))
            MonedaCotizacion()
        Catch ex As Exception
            falloConsulta = True
            Principal.Mensaje(ex.Message)
        Finally
            ' Finally also runs after an exception. The error is shown in the Catch, so this
            ' warning appears only when the query ran and no currency number reached TextBox7.
            If Not falloConsulta AndAlso TextBox7.Text = "" Then Principal.Mensaje("No existe una moneda predeterminada, por favor ingrese una")
        End Try
    End Sub
    ''' <summary>
    ''' Fetches today's selling rate for the currency in TextBox7.Tag and leaves it in TxtMoneda1 as
    ''' plain text. Every failure is swallowed, and the only feedback is the empty-text warning in
    ''' Finally.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Try
            Dim dsCotizacion As New DataSet
            dsCotizacion = Principal.sentfuncion.Moneda_Cotizacion(Principal.EmpCodigo, TextBox7.Tag, Now.ToShortDateString)
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsCotizacion, "Table.Cotizacion1Venta"))
            ' The code reads TxtMoneda1.Text after the bindings are removed, so it depends on the
            ' value the binding pushed into the box while it was attached.
            TxtMoneda1.DataBindings.Clear()
            ' The conversion only checks that the text is numeric. An empty or non-numeric text
            ' throws here, which skips TextoSQL and falls through to the Finally warning.
            Dim decmon As Decimal = CDec(TxtMoneda1.Text)
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)

        Catch ex As Exception
        Finally
            If TxtMoneda1.Text.Length = 0 Then Principal.Mensaje("No existe una cotización cargada para la fecha " & Now.ToShortDateString & " , por favor ingrese una")
        End Try
    End Sub


    Private Sub DecimalMoneda()
        ' The lookup result is compared as text. Only the exact string "0" selects zero decimals,
        ' and any other result, including "2" or an empty string, gives CANDECIMALESIMPORTE.
        If Principal.sentfuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox7.Tag, Principal.EmpCodigo) = "0" Then
            canDecimales = 0
        Else
            canDecimales = CANDECIMALESIMPORTE
        End If
    End Sub

    Private Sub SeleccionaTexto(ByRef textbox As TextBox)
        textbox.SelectionStart = 0
        textbox.SelectionLength = Len(textbox.Text)
        textbox.Focus()
    End Sub

    ''' <summary>
    ''' limpiar runs before texto, so it sees the list items the form already has. Configuraciones
    ''' runs after texto, so colours read from the file are applied after CheckedListBox1 takes its
    ''' BackColor. MonedaPredeterminada also runs inside limpiar, so the default currency is loaded
    ''' twice here.
    ''' </summary>
    Private Sub RangoOrdenPagoPendientes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        limpiar()
        texto()
        Configuraciones()
        MonedaPredeterminada()
    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' Validaciones returns an Object that holds True or False. A False result stops before
        ' ArmarCondicion, so condiciones keeps its previous contents.
        If Validaciones() = True Then
            ArmarCondicion()
            InformeDocumentosPendientes()
        End If
    End Sub

    Private Sub cmdlimpiar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        limpiar()
    End Sub

    ''' <summary>
    ''' 13 is Enter, which moves to the next field, and 42 is the asterisk, which shows the date
    ''' control's Mensaje text.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then Fecha2.Focus()
        If KeyAscii = 42 Then
            Mensaje(Fecha1.Mensaje)
        End If
    End Sub
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then TextBox12.Focus()
        If KeyAscii = 42 Then
            Mensaje(Fecha2.Mensaje)
        End If
    End Sub
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Caracteres As Object
        Caracteres = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & vbBack & vbCr & " *"
        ' InStr returns 0 when the character is not in the allowed set. KeyAscii becomes 0 and
        ' e.Handled is set below, so the keystroke never reaches the box. The asterisk is in the
        ' set, so it passes this test and reaches the search branch.
        If InStr(CType(Caracteres, String), Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox4.Focus()
        End If
        If KeyAscii = 42 Then 'Presiona la tecla multiplicación para llamar al buscador 
            ' Campo_clave_tablas is read right after the search. 0 is treated as no selection and
            ' clears the field, and any other value is used as CODPROVEEDOR to fetch the number
            ' and the name.
            Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+ ' '+ RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", , , , "RUC", "Ruc")
            If Campo_clave_tablas = 0 Then
                TextBox3.Tag = 0
                TextBox3.Text = ""
                Label7.Text = ""
            Else
                TextBox3.Tag = Campo_clave_tablas
                TextBox3.Text = sentfuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
                Label7.Text = sentfuncion.Descripcion_Tabla("RTRIM(NOMBRE)+'  '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
            End If

            ' Zeroing KeyAscii marks the asterisk as handled, so it is not typed into the box
            ' after the search fills it.
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Upper supplier bound. It follows the same rules as TextBox3, except that Enter moves on to
    ''' TextBox11.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Caracteres As Object
        Caracteres = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & vbBack & vbCr & " *"
        If InStr(CType(Caracteres, String), Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox11.Focus()
        End If
        If KeyAscii = 42 Then 'Presiona la tecla multiplicación para llamar al buscador 
            Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+ ' '+ RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", , , , "RUC", "Ruc")
            If Campo_clave_tablas = 0 Then
                TextBox4.Tag = 0
                TextBox4.Text = ""
                Label8.Text = ""
            Else
                TextBox4.Tag = Campo_clave_tablas
                TextBox4.Text = sentfuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
                Label8.Text = sentfuncion.Descripcion_Tabla("RTRIM(NOMBRE)+'  '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Report currency, used for the rate and decimals rather than as a filter. It has no character
    ''' filter, so any key except the asterisk reaches the box.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then TxtMoneda1.Focus()
        If KeyAscii = 42 Then 'Presiona la tecla multiplicación para llamar al buscador
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda")
            If Campo_clave_tablas = 0 Then
                TextBox7.Tag = 0
                TextBox7.Text = ""
                Label15.Text = ""
            Else
                TextBox7.Tag = Campo_clave_tablas
                TextBox7.Text = sentfuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
                Label15.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Upper voucher-type bound. ArmarCondicion uses TextBox11 as the lower bound and TextBox10 as
    ''' the upper one.
    ''' </summary>
    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then Fecha1.Focus()
        If KeyAscii = 42 Then
            Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante")
            If Campo_clave_tablas = 0 Then
                TextBox10.Tag = 0
                TextBox10.Text = ""
                Label19.Text = ""
            Else
                TextBox10.Tag = Campo_clave_tablas
                TextBox10.Text = sentfuncion.Descripcion_Tabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Campo_clave_tablas, EmpCodigo)
                Label19.Text = sentfuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then TextBox10.Focus()
        If KeyAscii = 42 Then
            Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante")
            If Campo_clave_tablas = 0 Then
                TextBox11.Tag = 0
                TextBox11.Text = ""
                Label24.Text = ""
            Else
                TextBox11.Tag = Campo_clave_tablas
                TextBox11.Text = sentfuncion.Descripcion_Tabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Campo_clave_tablas, EmpCodigo)
                Label24.Text = sentfuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

   
    ''' <summary>
    ''' Lower bound of the currency filter, and TextBox13 is the upper bound. They filter rows by
    ''' M.NUMMONEDA and are separate from the report currency in TextBox7.
    ''' </summary>
    Private Sub TextBox12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox12.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then TextBox13.Focus()
        If KeyAscii = 42 Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda")
            If Campo_clave_tablas = 0 Then
                TextBox12.Tag = 0
                TextBox12.Text = ""
                Label21.Text = ""
            Else
                TextBox12.Tag = Campo_clave_tablas
                TextBox12.Text = sentfuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
                Label21.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then TextBox7.Focus()
        If KeyAscii = 42 Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda")
            If Campo_clave_tablas = 0 Then
                TextBox13.Tag = 0
                TextBox13.Text = ""
                Label23.Text = ""
            Else
                TextBox13.Tag = Campo_clave_tablas
                TextBox13.Text = sentfuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
                Label23.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
            End If
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Nothing here sets KeyAscii to 0, so e.Handled is set only for a character whose code is 0,
    ''' and every other key reaches the rate box.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = 13 Then cmdMostrar.Focus()

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Down follows a fixed cycle: TextBox3, TextBox4, TextBox11, TextBox10, Fecha1, Fecha2,
    ''' TextBox12, TextBox13, TextBox7, TxtMoneda1, then back to TextBox3. Up walks the same cycle
    ''' in reverse. Enter uses the same order, except that from TxtMoneda1 it goes to cmdMostrar.
    ''' </summary>
    Private Sub Fecha1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox10.Focus()
            Case Keys.Down
                Fecha2.Focus()
        End Select
    End Sub
    Private Sub Fecha2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
            Case Keys.Down
                TextBox12.Focus()
        End Select
    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
            Case Keys.Down
                TextBox4.Focus()
        End Select
    End Sub
    Private Sub TextBox4_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
            Case Keys.Down
                TextBox11.Focus()
        End Select
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox13.Focus()
            Case Keys.Down
                TxtMoneda1.Focus()
        End Select
    End Sub
    Private Sub TextBox11_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox11.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
            Case Keys.Down
                TextBox10.Focus()
        End Select
    End Sub
    Private Sub TextBox10_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox11.Focus()
            Case Keys.Down
                Fecha1.Focus()
        End Select
    End Sub

    Private Sub TextBox12_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox12.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
            Case Keys.Down
                TextBox13.Focus()
        End Select
    End Sub
    Private Sub TextBox13_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox13.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox12.Focus()
            Case Keys.Down
                TextBox7.Focus()
        End Select
    End Sub
    Private Sub TxtMoneda1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()
            Case Keys.Down
                TextBox3.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Each time the date field passes validation, the control's own Mensaje text is shown.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje)
    End Sub
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje)
    End Sub
    ''' <summary>
    ''' Only the label is resolved here and Tag is not set. ArmarCondicion filters on the typed
    ''' text, so a typed code works without a search.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        If TextBox3.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla_cod_string("NUMPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox3.Text, EmpCodigo) = False Then
                Label7.Text = ""
                Mensaje("Proveedor no esta definido")
            Else
                Label7.Text = sentfuncion.Descripcion_Tabla("(RTRIM(NOMBRE)+' '+RTRIM(APELLIDO))", "PROVEEDOR", "NUMPROVEEDOR", TextBox3.Text, Principal.EmpCodigo)
            End If
        Else
            Label7.Text = ""
        End If
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        If TextBox4.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla_cod_string("NUMPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox4.Text, EmpCodigo) = False Then
                Label8.Text = ""
                Mensaje("Proveedor no esta definido")
            Else
                Label8.Text = sentfuncion.Descripcion_Tabla("(RTRIM(NOMBRE)+' '+RTRIM(APELLIDO))", "PROVEEDOR", "NUMPROVEEDOR", TextBox4.Text, Principal.EmpCodigo)
            End If
        Else
            Label8.Text = ""
        End If
    End Sub
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        If TextBox7.Text.Trim.Length > 0 Then
            ' An unknown currency number is not kept. The box is emptied and the default currency
            ' and its rate are loaded again.
            If sentfuncion.Validar_Tabla_cod_string("NUMMONEDA", "MONEDA", "NUMMONEDA", TextBox7.Text, EmpCodigo) = False Then
                Label15.Text = ""
                Mensaje("Moneda no esta definida")
                TextBox7.Text = ""
                Label15.Text = ""
                MonedaPredeterminada()
                MonedaCotizacion()
            Else
                ' Tag is replaced with the key found for the typed number, so the MonedaCotizacion
                ' call below and DecimalMoneda use the new currency.
                TextBox7.Tag = sentfuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox7.Text, EmpCodigo)
                Label15.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox7.Text, EmpCodigo)
                MonedaCotizacion()
            End If
        Else
            TextBox7.Text = ""
            Label15.Text = ""
            MonedaPredeterminada()
            MonedaCotizacion()
        End If
        ' Runs after every branch, so canDecimales always matches whatever currency TextBox7.Tag
        ' ends up holding.
        DecimalMoneda()
    End Sub
    Private Sub TextBox10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Validated
        If TextBox10.Text.Trim.Length > 0 Then
            ' The existence check also requires OTROS = 1, and EmpCodigo is appended after
            ' "CODEMPRESA = ". The description lookup below does not filter on OTROS.
            If sentfuncion.Validar_NumCodigo("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO = '" & Replace(TextBox10.Text.Trim, "'", "''") & "' AND OTROS = 1 AND CODEMPRESA = ", EmpCodigo) = False Then
                Label19.Text = ""
                Mensaje("Comprobante no esta definido")
            Else
                Label19.Text = sentfuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox10.Text, EmpCodigo)
            End If
        Else
            Label19.Text = ""
        End If
    End Sub
    Private Sub TextBox11_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.Validated
        If TextBox11.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_NumCodigo("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO = '" & Replace(TextBox11.Text.Trim, "'", "''") & "' AND OTROS = 1 AND CODEMPRESA = ", EmpCodigo) = False Then
                Label24.Text = ""
                Mensaje("Comprobante no esta definido")
            Else
                Label24.Text = sentfuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox11.Text, EmpCodigo)
            End If
        Else
            Label24.Text = ""
        End If
    End Sub


    Private Sub TextBox12_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.Validated
        If TextBox12.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla_cod_string("NUMMONEDA", "MONEDA", "NUMMONEDA", TextBox12.Text, EmpCodigo) = False Then
                Label21.Text = ""
                Mensaje("Moneda no esta definida")
            Else
                Label21.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox12.Text, EmpCodigo)
                ' MonedaCotizacion always reads TextBox7.Tag, so this fills in the rate of the
                ' report currency, not of TextBox12, when no rate has been entered.
                If TxtMoneda1.Text.Trim.Length = 0 Then MonedaCotizacion()
            End If
        Else
            Label21.Text = ""
        End If
    End Sub
    Private Sub TextBox13_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.Validated
        If TextBox13.Text.Trim.Length > 0 Then
            If sentfuncion.Validar_Tabla_cod_string("NUMMONEDA", "MONEDA", "NUMMONEDA", TextBox13.Text, EmpCodigo) = False Then
                Label23.Text = ""
                Mensaje("Moneda no esta definida")
            Else
                Label23.Text = sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox13.Text, EmpCodigo)
                If TxtMoneda1.Text.Trim.Length = 0 Then MonedaCotizacion()
            End If
        Else
            Label23.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' An empty report currency reloads the default and its rate. Otherwise the rate is fetched
    ''' only when the box was left empty, so a rate typed by hand is kept.
    ''' </summary>
    Private Sub TxtMoneda1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.Validated
        If TextBox7.Text.Trim.Length = 0 Then
            MonedaPredeterminada()
            MonedaCotizacion()
        Else
            If TxtMoneda1.Text.Trim.Length = 0 Then MonedaCotizacion()
        End If
        DecimalMoneda()
    End Sub

    ''' <summary>
    ''' Selecting an item unchecks the other one but does not check the selected item.
    ''' ArmarCondicion reads SelectedIndex, not the check marks. For example, selecting index 1
    ''' unchecks Emision and switches to the due-date expression.
    ''' </summary>
    Private Sub CheckedListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckedListBox1.SelectedIndexChanged
        If CheckedListBox1.SelectedIndex = 1 Then
            CheckedListBox1.SetItemChecked(0, False)
        Else
            CheckedListBox1.SetItemChecked(1, False)
        End If
    End Sub

    ''' <summary>
    ''' Each range is checked only when both ends are filled. The first inverted range shows a
    ''' message, moves focus and returns False, and the later ranges are not checked.
    ''' </summary>
    Function Validaciones()
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length <> 0 Then 'si desde es no blanco
            ' Codes are compared as text. For example, desde "A200" and hasta "A100" gives "A200"
            ' > "A100", so the call fails and TextBox4 is focused with its text selected.
            If CType(TextBox3.Text.Trim, String) > CType(TextBox4.Text.Trim, String) Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                SeleccionaTexto(TextBox4)
                Return False
            End If
        End If

        If TextBox11.Text.Trim.Length <> 0 And TextBox10.Text.Trim.Length <> 0 Then 'si desde no es blanco
            ' In the voucher pair TextBox11 is the lower bound, so the comparison runs from
            ' TextBox11 against TextBox10.
            If CType(TextBox11.Text.Trim, String) > CType(TextBox10.Text.Trim, String) Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                SeleccionaTexto(TextBox10)
                Return False
            End If
        End If
        If TextBox12.Text.Trim.Length <> 0 And TextBox13.Text.Trim.Length <> 0 Then 'si desde no es blanco
            If CType(TextBox12.Text.Trim, String) > CType(TextBox13.Text.Trim, String) Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                SeleccionaTexto(TextBox13)
                Return False
            End If
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' Compare is below zero when Fecha2 is earlier than Fecha1. Equal dates pass, so a
            ' single-day range is allowed.
            If DateTime.Compare(Fecha2.FechaDate, Fecha1.FechaDate) < 0 Then
                Mensaje("La fecha desde debe ser Menor")
                Fecha2.Focus()
                Return False
            End If
        End If
        Return True
    End Function

    Sub ArmarCondicion()
        ' Every fragment begins with AND, so the finished string can only be appended after an
        ' existing WHERE condition. Quotes in typed codes are doubled: O'B becomes 'O''B'.
        condiciones = ""
        ' Both ends filled gives a closed range. Only one end filled gives a one-sided comparison,
        ' and both empty adds nothing. For example, TextBox3 "P01" with TextBox4 empty gives " AND
        ' P.NUMPROVEEDOR >= 'P01'".
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length <> 0 Then condiciones = condiciones & " AND P.NUMPROVEEDOR >= '" & Replace(TextBox3.Text.Trim, "'", "''") & "' AND P.NUMPROVEEDOR <= '" & Replace(TextBox4.Text.Trim, "'", "''") & "'"
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length = 0 Then condiciones = condiciones & " AND P.NUMPROVEEDOR >= '" & Replace(TextBox3.Text.Trim, "'", "''") & "'"
        If TextBox3.Text.Trim.Length = 0 And TextBox4.Text.Trim.Length <> 0 Then condiciones = condiciones & " AND P.NUMPROVEEDOR <= '" & Replace(TextBox4.Text.Trim, "'", "''") & "'"

        If TextBox11.Text.Trim.Length <> 0 And TextBox10.Text.Trim.Length <> 0 Then condiciones = condiciones & "AND TC.NUMTIPOCOMPRO >= '" & Replace(TextBox11.Text.Trim, "'", "''") & "' AND TC.NUMTIPOCOMPRO <= '" & Replace(TextBox10.Text.Trim, "'", "''") & "' "
        If TextBox11.Text.Trim.Length <> 0 And TextBox10.Text.Trim.Length = 0 Then condiciones = condiciones & "AND TC.NUMTIPOCOMPRO >= '" & Replace(TextBox11.Text.Trim, "'", "''") & "' "
        If TextBox11.Text.Trim.Length = 0 And TextBox10.Text.Trim.Length <> 0 Then condiciones = condiciones & "AND TC.NUMTIPOCOMPRO <= '" & Replace(TextBox10.Text.Trim, "'", "''") & "' "

        If CheckedListBox1.SelectedIndex = 1 Then
            ' Vencimiento filters on the payment-form due date. When that date is NULL, ISNULL
            ' falls back to the order date, so such rows still take part in the date filter.
            tipofecha = "ISNULL(FP.FECHAVCTO, O.FECORDEN)"
        Else
            tipofecha = "O.FECORDEN"
        End If
        ' Dates are inserted as the controls' FechaCadena text inside CAST(... AS DATETIME), so
        ' the server must read that text format as a date. BETWEEN includes both ends.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then condiciones = condiciones & "AND " & tipofecha & " BETWEEN CAST('" & Fecha1.FechaCadena & "' AS DATETIME) AND CAST('" & Fecha2.FechaCadena & "' AS DATETIME) "
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then condiciones = condiciones & "AND " & tipofecha & " >= CAST('" & Fecha1.FechaCadena & "' AS DATETIME) "
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then condiciones = condiciones & "AND " & tipofecha & " <= CAST('" & Fecha2.FechaCadena & "' AS DATETIME) "

        If TextBox12.Text.Trim.Length <> 0 And TextBox13.Text.Trim.Length <> 0 Then condiciones = condiciones & "AND M.NUMMONEDA >= '" & Replace(TextBox12.Text.Trim, "'", "''") & "' AND M.NUMMONEDA <= '" & Replace(TextBox13.Text.Trim, "'", "''") & "' "
        If TextBox12.Text.Trim.Length <> 0 And TextBox13.Text.Trim.Length = 0 Then condiciones = condiciones & "AND M.NUMMONEDA >= '" & Replace(TextBox12.Text.Trim, "'", "''") & "' "
        If TextBox12.Text.Trim.Length = 0 And TextBox13.Text.Trim.Length <> 0 Then condiciones = condiciones & "AND M.NUMMONEDA <= '" & Replace(TextBox13.Text.Trim, "'", "''") & "' "
        If FlatRadioButton1.Checked = False Then
            If FlatRadioButton2.Checked = True Then '=0 (Contado)
                condiciones = condiciones & " AND ISNULL(C.MODALIDADPAGO, 0) = 0"
            ElseIf FlatRadioButton3.Checked = True Then '=1 (Credito)
                condiciones = condiciones & " AND ISNULL(C.MODALIDADPAGO, 0) = 1"
            End If
        End If
    End Sub

End Class
