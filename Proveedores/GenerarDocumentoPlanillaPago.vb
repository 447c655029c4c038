' Builds a fixed-width payment text file from a range of payment sheets. The user picks a bank, an
' account, a number, a due date, a sheet range and notes. Button1 runs Cargar, which fills the
' shared table dt from SQL Server, and cmdMostrar runs Exportar, which writes that table to a file
' in the folder held in TextBox3. Cargar must run first, because it fills dt and is what enables
' cmdMostrar; Limpiar disables cmdMostrar again. Exportar writes one L header line, then for each
' run of rows with the same CODPROVEEDOR one A line with the summed amount and one CR line per
' purchase, which relies on the query's ORDER BY CODPROVEEDOR. Window state and gradient colors
' are read from ElriVo.xml on load and written back on closing, while the key handlers move focus,
' resolve typed codes and open searches on '*'.
Imports System.Data.SqlClient

Public Class GenerarDocumentoPlanillaPago

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Refreshes the form so OnPaintBackground repaints with the new colors, and keeps each color's
    ''' Name in Color1/Color2 for _Closing to store. Color.Name is the known-color name, or hex
    ''' digits for a color that has no name.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor
    ''' instead of painting the base background. The brush is built inside the Try, so a failure
    ''' such as a zero-size client area while minimized skips painting instead of throwing. Finally
    ''' disposes the brush whenever it was created.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim b As System.Drawing.Brush

        Try
            b = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(b, Me.ClientRectangle)
        Catch
        Finally
            If Not b Is Nothing Then b.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Color1 and Color2 hold the color names last set by ColorChanged, Direccion holds the full
    ''' path of the last export file, and sentFuncion serves every lookup and scalar query in this
    ''' form.
    ''' </summary>
    Dim Cont As Long
    Dim wp As New WinPopup.WinPopup
    Dim tipo As Integer
    Dim condicion, orden As String
    Dim canDecimales As Long
    Dim Color1, Color2 As String
    Dim Direccion As String
    Dim sentFuncion As New Funcion.Funcion

    ''' <summary>
    ''' Repaints on every resize, because the gradient is computed from the current ClientRectangle
    ''' and would otherwise keep its old size.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Refresh()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml next to the executable. It needs configuration/Usuario to exist; otherwise
    ''' Load or the For Each throws. The key equal to the form name selects maximized ("1") or
    ''' normal, and the keys ending in Color1/Color2 select the gradient colors by name.
    ''' </summary>
    Private Sub Configuraciones()
        Dim Asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim RutaEjecutable As String = Asm.Location
        Dim Fichero As String
        Dim Ruta As String = RutaEjecutable
        Ruta = System.IO.Path.GetDirectoryName(RutaEjecutable)
        Fichero = Ruta & "\ElriVo.xml"
        Dim Archivo As New System.IO.FileInfo(Fichero)
        Dim Arbol As New System.Xml.XmlDocument()
        Arbol.Load(Archivo.FullName)
        Dim Dir As System.Xml.XmlNode
        For Each Dir In Arbol("configuration")("Usuario")
            Select Case Dir.Name
                Case "add"
                    If Dir.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                        If Dir.Attributes.GetNamedItem("value").Value = "1" Then
                            WindowState = System.Windows.Forms.FormWindowState.Maximized
                        Else
                            WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                    End If
                    If Dir.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                        TopLeftColor.Color = LeerColor(Dir.Attributes.GetNamedItem("value").Value.ToString)
                    End If
                    If Dir.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                        BottomRightColor.Color = LeerColor(Dir.Attributes.GetNamedItem("value").Value.ToString)
                    End If
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones by reading the same file and Usuario node, but here it overwrites
    ''' the value of existing add elements and then saves. Keys that are missing from the file are
    ''' not created, so a form with no entry keeps no settings. It runs on every close, including
    ''' the Escape path through Salir.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim Asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim RutaEjecutable As String = Asm.Location
        Dim Fichero As String
        Dim Ruta As String = RutaEjecutable
        Ruta = System.IO.Path.GetDirectoryName(RutaEjecutable)
        Fichero = Ruta & "\ElriVo.xml"
        Dim Archivo As New System.IO.FileInfo(Fichero)
        Dim Arbol As New System.Xml.XmlDocument()
        Arbol.Load(Archivo.FullName)
        Dim Dir As System.Xml.XmlNode
        For Each Dir In Arbol("configuration")("Usuario")
            Select Case Dir.Name
                Case "add"
                    If Dir.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                        ' Stored as '1' for maximized and '0' otherwise, the two values
                        ' Configuraciones tells apart. A minimized window is saved as '0' and
                        ' reopens normal.
                        If WindowState = FormWindowState.Maximized Then
                            Dir.Attributes.GetNamedItem("value").Value = "1"
                        Else
                            Dir.Attributes.GetNamedItem("value").Value = "0"
                        End If
                    End If
                    If Dir.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                        Dir.Attributes.GetNamedItem("value").Value = Color1
                    End If
                    If Dir.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                        Dir.Attributes.GetNamedItem("value").Value = Color2
                    End If
            End Select
        Next
        ' Nothing is written until this Save, so a failure while walking the nodes leaves the file
        ' as it was.
        Arbol.Save(Archivo.FullName)
    End Sub

    ''' <summary>
    ''' Closes the form on Escape (character code 27). Texto attaches it to the form's KeyPress.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then Me.Close()
    End Sub

    ''' <summary>
    ''' Resets the entry fields and disables cmdMostrar, so a new export needs a fresh Cargar.
    ''' TextBox3 (the export folder) and the loaded dt are left as they are.
    ''' </summary>
    Private Sub Limpiar()
        txtBanco.Text = "" : lblBanco.Text = ""
        txtCuenta.Text = "" : lblCuenta.Text = ""
        txtTipoMovimiento.Text = "" : lblTipoMovimiento.Text = ""
        txtNumero.Text = ""
        fechaVcto.ResetText()
        txtDesdePlanilla.Text = ""
        txtHastaPlanilla.Text = ""
        txtNotas.Text = ""
        txtCodMoneda.Text = ""
        ' A Tag of 0 means no currency, so planilla lookups filter on CODMONEDA = 0 until an
        ' account is picked with '*' in txtCuenta.
        txtCodMoneda.Tag = 0
        cmdMostrar.Enabled = False
        txtBanco.Focus()
    End Sub

    Private Sub Texto()
        cmdMostrar.Text = "Exportar"
        cmdLimpiar.Text = "Limpiar"

        Tool1.SetToolTip(cmdMostrar, "Exporta los datos en un bloc de notas")
        Tool1.SetToolTip(cmdLimpiar, "Limpia la pantalla")
        ' The Escape handler is attached here instead of through a Handles clause, so each call to
        ' Texto adds one more handler.
        AddHandler KeyPress, AddressOf Salir

    End Sub

    ''' <summary>
    ''' Order matters: captions and the Escape handler come first, then AsignarEventos, then the
    ''' saved window state and colors, and finally Limpiar, which also puts focus on txtBanco.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        AsignarEventos(Me)
        Configuraciones()
        Limpiar()
    End Sub

#Region "Exportar"
    ''' <summary>
    ''' Exporting only needs a non-blank folder text; whether the folder exists is checked only when
    ''' Exportar opens the file.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If TextBox3.Text.Trim.Length = 0 Then
            Mensaje("No ha especificado una Dirección para la exportación", WinPopup1)
            TextBox3.Focus()
        Else
            Exportar()
        End If
    End Sub
    Private Sub cmdLimpiar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim Keyasc As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(Keyasc)) = 0 Then
            Keyasc = 0
        Else

        End If
        If Keyasc = 42 Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
            Else
            End If
            Keyasc = 0
        End If
        If Keyasc = 0 Then e.Handled = True

    End Sub

    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim Keyasc As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(Keyasc)) = 0 Then
            Keyasc = 0
        Else
            If Keyasc = 13 Then cmdMostrar.Focus()
        End If
        If Keyasc = 0 Then e.Handled = True

    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim Keyasc As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(Keyasc)) = 0 Then
            Keyasc = 0
        Else
            If Keyasc = 13 Then Button1.Focus()
        End If
        If Keyasc = 0 Then e.Handled = True

    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Rebuilds condicion from empty on each call, so repeated calls do not accumulate. The result
    ''' starts with AND, so it can only follow an existing condition.
    ''' </summary>
    Public Function ArmarCondicion() As Object
        condicion = ""

        condicion += "AND PD.SALDOAMORTI > 0 AND PD.SALDOINTERES > 0"

        Return condicion
    End Function

    ''' <summary>
    ''' Returns the date obtained through sentFuncion.Descripcion_Tabla as an eight-digit number,
    ''' computed as year*10000 + month*100 + day; month 7 and day 4 give the last four digits 0704.
    ''' The text is converted with CDate, so its format must parse under the current culture.
    ''' Exportar puts the number in the file name.
    ''' </summary>
    Private Function PasarFormatoFecha() As Object
        Dim fecha As Date
        Dim valorFecha As Date
        Dim valor As Integer
        fecha = sentFuncion.Descripcion_Tabla("CONVERT(VARCHAR(10),GETDATE(),103)) AS DESCRIPCION ----", "---LOCO", "---LOCO", 0, 1)
        valorFecha = CDate(fecha)
        valor = CInt(Year(valorFecha) * 10000) + (Month(valorFecha) * 100) + valorFecha.Day
        Return valor
    End Function

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label8.Click

    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Cargar()
    End Sub

    ''' <summary>
    ''' dt is shared. CargarDetalleProveedor and CargarMovimientos replace it, Cargar checks it, and
    ''' Exportar and CargarDatosCabeceraPr read its rows by index. cmd, da and cnn are likewise
    ''' reused by every query method.
    ''' </summary>
    Dim dt As New Data.DataTable
    Dim ser As New BD.ABD
    Dim sql As String
    Dim cmd As SqlCommand
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    Dim cnn As SqlConnection

    ''' <summary>
    ''' Validates the bank, the account and the from-sheet, then loads the sheet range into dt. It
    ''' enables cmdMostrar only if every row has a default bank account. The range uses the Tags
    ''' (CODPLANILLA values set by the planilla handlers), not the typed numbers.
    ''' </summary>
    Private Sub Cargar()
        Dim valor As Integer
        Dim codMoneda As String
        If txtBanco.Text.Trim = "" Then
            Mensaje("Ingrese un banco", WinPopup1)
            Exit Sub
        End If
        If txtCuenta.Text.Trim = "" Then
            Mensaje("Ingrese un número de cuenta bancaria", WinPopup1)
            Exit Sub
        End If
        If txtDesdePlanilla.Text.Trim = "" Then
            Mensaje("Ingrese un número de planilla desde", WinPopup1)
            Exit Sub
        End If
        ' With no to-sheet, the range is the single from-sheet, so the query runs BETWEEN x AND x.
        If txtHastaPlanilla.Text.Trim = "" Then txtHastaPlanilla.Tag = txtDesdePlanilla.Tag
        dt.Rows.Clear()
        ' cmdMostrar stays disabled on every early exit below, so a rejected load cannot be
        ' exported.
        cmdMostrar.Enabled = False
        Cursor = Cursors.WaitCursor
        dt = CargarDetalleProveedor(txtCodMoneda.Tag, txtDesdePlanilla.Tag, txtHastaPlanilla.Tag)
        ' codMoneda here holds the currency description, which is used only in the message about a
        ' missing account.
        codMoneda = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", txtCodMoneda.Tag, EmpCodigo)
        Cursor = Cursors.Default
        valor = 0
        If dt.Rows.Count = 0 Then
            Mensaje("No se ha cargado ningún registro. Verifique los datos!", WinPopup1)
        Else
            For valor = 0 To dt.Rows.Count - 1
                ' The query yields NO when the provider has no default account in the sheet's
                ' currency and S/D when the account number is null. Either value stops the load at
                ' the first such provider.
                If dt.Rows(valor).Item("CUENTABANCARIAPR") = "NO" Or dt.Rows(valor).Item("CUENTABANCARIAPR") = "S/D" Then
                    Mensaje("El proveedor " & dt.Rows(valor).Item("NOMBRE") & " no posee cuenta bancaria por defecto en " & codMoneda & ". Verifique!", WinPopup1)
                    Exit Sub
                End If
            Next
            Cursor = Cursors.Default
            Try
                If dt.Rows.Count = 0 Then
                    Mensaje("No hay Movimientos para exportar", WinPopup1)
                    txtBanco.Focus()
                    Exit Sub
                Else
                    Mensaje("Se ha cargado " & dt.Rows.Count & " comprobantes para exportar", WinPopup1)
                    cmdMostrar.Enabled = True
                End If
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        BuscarDireccion()
    End Sub

    Friend WithEvents dlExportar As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid

    ''' <summary>
    ''' Opens a new folder dialog rooted at My Computer and copies the chosen path into TextBox3.
    ''' Cancelling leaves any previous path in place.
    ''' </summary>
    Private Sub BuscarDireccion()
        'Muestra el dialogo para seleccionar el directorio donde se guardará el archivo
        dlExportar = New System.Windows.Forms.FolderBrowserDialog
        dlExportar.Description = "Exportar a: "
        dlExportar.RootFolder = Environment.SpecialFolder.MyComputer
        dlExportar.ShowNewFolderButton = True
        'Si seleccionramos una carpeta esta se muestra en el campo
        If dlExportar.ShowDialog = DialogResult.OK Then
            TextBox3.Text = dlExportar.SelectedPath
        End If
        ' In VB, comparing a String to Nothing with = is also true for an empty string, so this
        ' catches an empty box after a cancel.
        If TextBox3.Text = Nothing Then
            Mensaje("No ha Seleccionado directorio para exportar", WinPopup1)
            Exit Sub
        Else
        End If

    End Sub

    ''' <summary>
    ''' Replaces dt with the detail rows for sheets desdePlanilla to hastaPlanilla (inclusive
    ''' CODPLANILLA values) that are flagged TXTBANCO = 1. Each row is one purchase, carrying the
    ''' provider's document, contact and account data. The function returns the shared field itself.
    ''' </summary>
    Public Function CargarDetalleProveedor(ByVal codMoneda As Long, ByVal desdePlanilla As Long, ByVal hastaPlanilla As Long) As Data.DataTable

        dt = New Data.DataTable
        dt.Rows.Clear()
        cnn = New SqlConnection
        cnn = ser.Abrir()
        sql = ""
        ' MONEDA is PYG when the sheet's CODMONEDA is 1 and USD for anything else. TIPO_DOCUMENTO
        ' maps CODIDENTIFICACION 11 to 04, 12 to 01, 13 to 03, 14 to 02 and 15 to 18 to 00. With a
        ' null or 0 code it is 04 for a trimmed RUC longer than three characters, 01 for an empty
        ' RUC with a cédula, and 00 otherwise. RUC picks the cédula or the RUC along the same
        ' lines, or else the text ERROR, NO TIENE DOCUMENTO, which Exportar writes as is.
        sql = "SELECT CASE WHEN P.CODMONEDA = 1 THEN 'PYG' ELSE 'USD' END AS MONEDA, " & vbCrLf &
            "---------" & vbCrLf &
            "ISNULL(PD.CODCOMPRA, '') AS CODCOMPRA, ISNULL(C.NUMCOMPRA, '') AS NUMCOMPRA, ISNULL(PR.CODBANCO, 0) AS CODBANCO," & vbCrLf &
            "ISNULL(CAST(C.TOTALCOMPRA AS NUMERIC(18,2)), 0) AS TOTALCOMPRA, ISNULL(CAST(PD.SALDO AS NUMERIC(18,2)), 0) AS IMPORTE, " & vbCrLf &
            "ISNULL(PD.CODPROVEEDOR, 0) AS CODPROVEEDOR, ISNULL(P.NUMPLANILLA, 0) AS NUMPLANILLA," & vbCrLf &
            "CASE" & vbCrLf &
            "WHEN ISNULL(PR.CODIDENTIFICACION,0) IN(11,12,13,14,15,16,17,18)/*RUC,CI,PASAP,CIEX,DIPLO,IDENTRI,CLIEX*/ " & vbCrLf &
            "THEN CASE" & vbCrLf &
            "WHEN PR.CODIDENTIFICACION = 11 THEN '04'" & vbCrLf &
            "WHEN PR.CODIDENTIFICACION = 12 THEN '01'" & vbCrLf &
            "WHEN PR.CODIDENTIFICACION = 13 THEN '03'" & vbCrLf &
            "WHEN PR.CODIDENTIFICACION = 14 THEN '02'" & vbCrLf &
            "ELSE '00'" & vbCrLf &
            "END " & vbCrLf &
            "WHEN ISNULL(PR.CODIDENTIFICACION,0)= 0 AND LTRIM(RTRIM(ISNULL(PR.RUC,'')))='' AND  LTRIM(RTRIM(PR.NUMCEDULA))= ''/*CI Y RUC VACIO VA SIN NOMBRE*/ " & vbCrLf &
            "THEN '00'" & vbTab & "  " & vbCrLf &
            "WHEN ISNULL(PR.CODIDENTIFICACION,0)= 0 AND LTRIM(RTRIM(PR.RUC)) <> '' AND LEN(RTRIM(LTRIM(PR.RUC)))>3 /*RUC*/ " & vbCrLf &
            "THEN '04'" & vbCrLf &
            "WHEN ISNULL(PR.CODIDENTIFICACION,0)= 0 AND LTRIM(RTRIM(ISNULL(PR.RUC,'')))='' AND  LTRIM(RTRIM(PR.NUMCEDULA))<> ''/*CI*/ " & vbCrLf &
            "THEN  '01' " & vbCrLf &
            "ELSE '00' END AS TIPO_DOCUMENTO, " & vbCrLf &
            "---------------------------------------------------------------------------------------------------------------------------------------" & vbCrLf &
            "CASE  " & vbCrLf &
            "WHEN ISNULL(PR.CODIDENTIFICACION,0)IN(12,13,14,16,17,18)/*CI,PASAP,CIEX,DIPLO,IDENTRI,CLIEX*/ " & vbCrLf &
            "THEN ISNULL(LTRIM(RTRIM(PR.NUMCEDULA)), '')  " & vbCrLf &
            "WHEN ISNULL(PR.CODIDENTIFICACION,0)= 0 AND LTRIM(RTRIM(ISNULL(PR.RUC,'')))=''AND  LTRIM(RTRIM(PR.NUMCEDULA))= ''/*CI Y RUC VACIO VA SIN NOMBRE*/ " & vbCrLf &
            "THEN 'ERROR, NO TIENE DOCUMENTO'  " & vbCrLf &
            "WHEN ISNULL(PR.CODIDENTIFICACION,0)= 15 /*SIN NOMBRE*/ " & vbCrLf &
            "THEN 'ERROR, NO TIENE DOCUMENTO'  " & vbCrLf &
            "WHEN ISNULL(PR.CODIDENTIFICACION,0)= 0 AND LTRIM(RTRIM(PR.RUC)) <> '' AND LEN(RTRIM(LTRIM(PR.RUC)))>3 /*RUC*/ " & vbCrLf &
            "THEN ISNULL(SUBSTRING(LTRIM(RTRIM(PR.RUC)),1,LEN(LTRIM(RTRIM(PR.RUC)))), '')  " & vbCrLf &
            "WHEN ISNULL(PR.CODIDENTIFICACION,0)= 11 AND LEN(RTRIM(LTRIM(PR.RUC)))>3 /*RUC*/ " & vbCrLf &
            "THEN ISNULL(SUBSTRING(RTRIM(LTRIM(PR.RUC)),1,LEN(RTRIM(LTRIM(PR.RUC)))), '') " & vbCrLf &
            "WHEN ISNULL(PR.CODIDENTIFICACION,0)= 0 AND LTRIM(RTRIM(ISNULL(PR.RUC,'')))=''AND  LTRIM(RTRIM(PR.NUMCEDULA))<> ''/*CI*/ " & vbCrLf &
            "THEN  ISNULL(LTRIM(RTRIM(PR.NUMCEDULA)), '') " & vbCrLf &
            "ELSE 'ERROR, NO TIENE DOCUMENTO'  END AS RUC," & vbCrLf &
            "ISNULL(SUBSTRING((LTRIM(RTRIM(PR.APELLIDO)) + ' ' + LTRIM(RTRIM(PR.NOMBRE))),0,250), 'S/D') AS NOMBRE, ISNULL(RTRIM(PR.TELEFONO), 'S/D') AS TELEFONO, ISNULL(RTRIM(PR.EMAIL), 'S/D') AS EMAIL," & vbCrLf &
            "ISNULL(RTRIM(ISNULL(B.CODIGO, 'S/D')), 'S/D') AS CODIGOBANCO, " & vbCrLf &
            "--SE PREGUNTA SI SE CARGÓ UNA CUENTA BANCARIA" & vbCrLf &
            "CASE " & vbCrLf &
            "WHEN EXISTS(SELECT ISNULL(NUMCUENTA, 'S/D') FROM CUENTABANCARIAPROVEEDOR WHERE CODPROVEEDOR = C.CODPROVEEDOR AND CODMONEDA = P.CODMONEDA AND PORDEFECTO = 1)" & vbCrLf &
            "THEN ISNULL(RTRIM(CBP.NUMCUENTA), 'S/D') ELSE 'NO' END AS CUENTABANCARIAPR" & vbCrLf &
            "----------" & vbCrLf &
            "FROM PLANILLADETALLE PD " & vbCrLf &
            "JOIN PLANILLA P ON P.CODPLANILLA = PD.CODPLANILLA" & vbCrLf &
            "INNER JOIN COMPRAS C ON C.CODCOMPRA = PD.CODCOMPRA " & vbCrLf &
            "INNER JOIN PROVEEDOR PR ON C.CODPROVEEDOR = PR.CODPROVEEDOR" & vbCrLf &
            "LEFT OUTER JOIN CUENTABANCARIAPROVEEDOR CBP ON CBP.CODPROVEEDOR = PD.CODPROVEEDOR AND CBP.CODMONEDA = P.CODMONEDA AND CBP.PORDEFECTO = 1" & vbCrLf &
            "LEFT OUTER JOIN BANCO B ON B.CODBANCO = PR.CODBANCO" & vbCrLf &
            "WHERE PD.CODPLANILLA BETWEEN " & desdePlanilla & " AND " & hastaPlanilla & " AND PD.TXTBANCO = 1" & vbCrLf &
            "--AND CBP.PORDEFECTO = 1 AND P.CODMONEDA = " & codMoneda & " --SE COMENTA PORQUE YA NO ES NECESARIO EN EL WHERE, PERO POR SI" & vbCrLf &
            "ORDER BY CODPROVEEDOR"

        Try
            cmd = New SqlCommand                        ' se crea un comando de tipo SQL
            cmd.Connection = cnn
            cmd.CommandType = CommandType.Text
            ' CommandTimeout is in seconds, so 150000 lets the query run for about 41 hours before
            ' timing out.
            cmd.CommandTimeout = 150000
            cmd.CommandText = sql                       ' el comando tiene asignada una consulta SQL
            da = New SqlDataAdapter(cmd)

            da.Fill(dt)
            cnn.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
            dt.Rows.Clear()
        Finally
            ' On both success and failure, Finally closes the connection and hands it back to
            ' ser.Cerrar.
            cnn.Close()
            ser.Cerrar(cnn)
        End Try

        ' After a caught error, dt is emptied. Cargar then reports that nothing
        ' was loaded.
        Return dt
    End Function

    ''' <summary>
    ''' Builds a loan-installment query that uses the caller's text as the whole WHERE clause, so
    ''' condiciones must be a complete condition; ArmarCondicion's result starts with AND and needs
    ''' a condition before it. This function replaces the shared dt and DataGrid1, so calling it
    ''' after Cargar changes what Exportar would write. On error the message is shown and dt keeps
    ''' whatever was filled.
    ''' </summary>
    Public Function CargarMovimientos(ByVal desdeSucursal As String, ByVal hastaSucursal As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal condiciones As String) As Data.DataTable
        DataGrid1 = New System.Windows.Forms.DataGrid
        dt = New Data.DataTable
        dt.Rows.Clear()
        cnn = New SqlConnection

        cnn = ser.Abrir
        sql = ""

        ' Dates are formatted with style 112 (yyyymmdd). MORA is PORMORATORIO*1.5*12 rounded to a
        ' whole number, so 2 gives 36. TIPOMORA, DIAGRACIA, INTERESPUNITORIO and CANCELADO are the
        ' same literals on every row.
        sql = "SELECT " & vbCrLf &
            "PRE.NUMCLIENTE AS CLIENTE," & vbCrLf &
            "PC.NUMPRESTAMO AS NUMEROPRESTAMO," & vbCrLf &
            "(DATENAME(MM,PD.FECHAVCTO) + ' '  + DATENAME(yy,PD.FECHAVCTO)) AS FECHAVENCIMIENTOLETRA," & vbCrLf &
            " convert(varchar(10), PC.FECHAENTREGA,112) AS FECHAENTREGA," & vbCrLf &
            "convert(varchar(10),PD.FECHAVCTO,112) AS FECHAVENCIMIENTONUMERO," & vbCrLf &
            "MON.CODMONEDA AS CODIGOMONEDA," & vbCrLf &
            "CAST(PD.CUOTA AS NUMERIC(16,2)) AS IMPORTE," & vbCrLf &
            "CAST((PC.PORMORATORIO*1.5 * 12) AS NUMERIC(8,0)) AS MORA," & vbCrLf &
            " 'P' AS TIPOMORA," & vbCrLf &
            "  5 AS DIAGRACIA," & vbCrLf &
            " 0 AS INTERESPUNITORIO," & vbCrLf &
            " 'N' AS CANCELADO," & vbCrLf &
            "PD.NUMCUOTA AS NUMEROCUOTA" & vbCrLf &
            " FROM PRESTAMOCABECERA AS PC" & vbCrLf &
            " INNER JOIN PRESTAMODETALLE PD ON PD.CODPRESTAMO = PC.CODPRESTAMO" & vbCrLf &
            "INNER JOIN MONEDA MON ON MON.CODMONEDA = PC.CODMONEDA " & vbCrLf &
            "INNER JOIN PRESTAMOCLIENTE PRE ON PC.CODCLIENTE = PRE.CODCLIENTE" & vbCrLf &
            "INNER JOIN SUCURSAL SUC ON SUC.CODSUCURSAL  = PC.CODSUCURSAL" & vbCrLf &
            "WHERE " & condiciones & ""
        Try
            cmd = New SqlCommand                    ' se crea un comando de tipo SQL
            cmd.Connection = cnn
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 150000
            cmd.CommandText = sql                   ' el comando tiene asignada una consulta SQL
            da = New SqlDataAdapter(cmd)
            da.Fill(dt)
            cnn.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' These hold the pieces of the lines being written. Exportar builds cabecera and the account,
    ''' while CargarDatosCabeceraPr fills telefono, email, codigoBanco, cuentaBanPr and nombre for
    ''' the current row before Exportar reads them.
    ''' </summary>
    Dim cabecera As String
    Dim cantidadPagos As String
    Dim cabeceraPr As String
    Dim cuentaTextBox As String
    Dim cuentaTextBoxIzq As String
    Dim cuentaTextBoxDer As String
    Dim detalleComprobante As String
    Dim numCompra As String
    Dim telefono As String
    Dim email As String
    Dim codigoBanco As String
    Dim cuentaBanPr As String
    Dim nombre As String
    Dim i As Integer
    ''' <summary>
    ''' Writes dt to a fixed-width text file: one L header, then for each provider one A line and
    ''' its CR lines. Amounts are written with commas removed and zero-padded to 18. Where the
    ''' decimal separator is a comma, 150.50 becomes 15050 and then 000000000000015050. PadLeft and
    ''' PadRight only pad, so a value longer than its width makes the line wider.
    ''' </summary>
    Private Sub Exportar()
        Dim i As Long = 0
        Dim barra, puntero As Integer
        Dim total As Decimal
        Dim valor As Integer = 0
        Dim iniValor As Short = 1
        cabecera = "L"
        cabeceraPr = "A"
        ' An account with a dash is split at the first dash, with the left part padded to 3 and
        ' the right part to 8. For example, 12-345 gives 012 and 00000345, together 01200000345.
        ' Without a dash, the whole account is padded to 11.
        If txtCuenta.Text.Trim.Contains("-") Then
            cuentaTextBoxIzq = txtCuenta.Text.Trim
            barra = cuentaTextBoxIzq.IndexOf("-")
            cuentaTextBoxIzq = cuentaTextBoxIzq.Substring(0, barra)
            cuentaTextBoxIzq = cuentaTextBoxIzq.PadLeft(3, "0")
            cuentaTextBoxDer = txtCuenta.Text.Trim
            puntero = cuentaTextBoxDer.IndexOf("-") + 1
            cuentaTextBoxDer = cuentaTextBoxDer.Substring(puntero, cuentaTextBoxDer.Length - puntero)
            cuentaTextBoxDer = cuentaTextBoxDer.PadLeft(8, "0")
            cuentaTextBox = cuentaTextBoxIzq & cuentaTextBoxDer
        Else
            cuentaTextBox = txtCuenta.Text.Trim.PadLeft(11, "0")
        End If
        ' The payment count is the number of distinct providers in the same CODPLANILLA range with
        ' the same TXTBANCO filter as the load query.
        cantidadPagos = sentFuncion.ExecuteScalar("SELECT COUNT(DISTINCT CODPROVEEDOR) FROM PLANILLADETALLE WHERE CODPLANILLA BETWEEN " & txtDesdePlanilla.Tag & " AND " & txtHastaPlanilla.Tag & " AND TXTBANCO = 1")
        ' Header layout: L, the payment count padded to 3, txtNumero padded to 16, the due date as
        ' yyyyMMdd, and the notes padded to 200.
        cabecera += cantidadPagos.PadLeft(3, "0") + txtNumero.Text.Trim.PadRight(16, " ") + Format(fechaVcto.FechaDate, "yyyyMMdd") + txtNotas.Text.Trim.PadRight(200, " ")
        ' A trailing backslash is not doubled. The name uses the typed sheet numbers and
        ' PasarFormatoFecha's number, so exporting the same range again on the same day overwrites
        ' the earlier file, because Output mode truncates it.
        If Microsoft.VisualBasic.Right(TextBox3.Text.Trim, 1) = "\" Then
            Direccion = TextBox3.Text.Trim + "PLANILLA_PAGO_" + txtDesdePlanilla.Text.Trim + "_AL_" + txtHastaPlanilla.Text.Trim + "_" & PasarFormatoFecha() & ".txt"
        Else
            Direccion = TextBox3.Text.Trim + "\PLANILLA_PAGO_" + txtDesdePlanilla.Text.Trim + "_AL_" + txtHastaPlanilla.Text.Trim + "_" & PasarFormatoFecha() & ".txt"
        End If
        Try
            ' File number 1 is used throughout. If the path cannot be opened, the outer Catch
            ' reports an invalid export folder.
            FileOpen(1, Direccion, OpenMode.Output, OpenAccess.Write)
            Cursor = Cursors.WaitCursor
            Try
                PrintLine(1, cabecera)
                Cursor = Cursors.Default
                If dt.Rows.Count > 0 Then
                    For i = 0 To dt.Rows.Count - 1
                        ' i is the For loop variable, and the While below advances it over the
                        ' rest of the provider's rows, so the next pass starts at the following
                        ' provider. barra keeps the group's first row for the CR lines.
                        total = CDec(dt.Rows(i).Item("IMPORTE"))
                        valor = 1
                        barra = i
                        If i <> dt.Rows.Count - 1 Then
                            ' Example: CODPROVEEDOR 5, 5, 7 with IMPORTE 100.00, 50.50, 20.00. The
                            ' first pass sums rows 0 and 1 to 150.50 with valor 2 and leaves i at
                            ' 1. The next pass starts at row 2 and takes the last-row branch,
                            ' giving 20.00 with valor 1. Exit While stops before i+1 runs past the
                            ' last row.
                            While (dt.Rows(i).Item("CODPROVEEDOR") = dt.Rows(i + 1).Item("CODPROVEEDOR"))
                                total = total + dt.Rows(i + 1).Item("IMPORTE")
                                valor += 1
                                i += 1
                                If i = dt.Rows.Count - 1 Then
                                    Exit While
                                End If
                            End While
                        Else
                            total = CDec(dt.Rows(i).Item("IMPORTE"))
                        End If
                        ' The A line takes its sheet, currency, document and contact data from row
                        ' i, which is the last row of the group.
                        CargarDatosCabeceraPr(i)
                        ' A line layout: A, NUMPLANILLA padded to 30, the currency code, the total
                        ' padded to 18, the purchase count padded to 3, the document type, RUC
                        ' padded to 25, name to 100, phone to 30 and email to 60, then the company
                        ' account, the bank code, and the provider account zero-padded to 16.
                        cabeceraPr = cabeceraPr + CStr(dt.Rows(i).Item("NUMPLANILLA")).PadRight(30, " ") & dt.Rows(i).Item("MONEDA") & Replace(CStr(total), ",", "").PadLeft(18, "0") & valor.ToString.PadLeft(3, "0") & dt.Rows(i).Item("TIPO_DOCUMENTO") & CStr(dt.Rows(i).Item("RUC")).PadRight(25, " ") & nombre.PadRight(100, " ") & telefono.PadRight(30, " ") & email.PadRight(60, " ") & cuentaTextBox & codigoBanco & cuentaBanPr.PadLeft(16, "0")
                        PrintLine(1, cabeceraPr)
                        ' Reset so that the next provider's line does not append to this one.
                        cabeceraPr = "A"
                        numCompra = CStr(dt.Rows(barra).Item("NUMCOMPRA"))
                        ' NUMCOMPRA is split 3-3-7, so 0010020000123 becomes 001-002-0000123. A
                        ' value shorter than 13 characters makes Substring throw, which the inner
                        ' Catch reports after closing the file.
                        numCompra = numCompra.Substring(0, 3) + "-" + numCompra.Substring(3, 3) + "-" + numCompra.Substring(6, 7)
                        ' CR line layout: CR, the formatted purchase number padded to 25, a
                        ' literal 3, then the purchase total and the row's IMPORTE, each padded to
                        ' 18, followed by 200 spaces.
                        detalleComprobante = "CR" + numCompra.PadRight(25, " ") + "3" + Replace(CStr(dt.Rows(barra).Item("TOTALCOMPRA")), ",", "").PadLeft(18, "0") + Replace(CStr(dt.Rows(barra).Item("IMPORTE")), ",", "").PadLeft(18, "0") + "".PadRight(200, " ")
                        PrintLine(1, detalleComprobante)
                        ' Walks barra over the same rows the grouping loop consumed, writing one
                        ' CR line for each remaining purchase of the provider.
                        If Not barra = dt.Rows.Count - 1 Then
                            While (dt.Rows(barra).Item("CODPROVEEDOR") = dt.Rows(barra + 1).Item("CODPROVEEDOR"))
                                numCompra = CStr(dt.Rows(barra + 1).Item("NUMCOMPRA"))
                                numCompra = numCompra.Substring(0, 3) + "-" + numCompra.Substring(3, 3) + "-" + numCompra.Substring(6, 7)
                                detalleComprobante = "CR" + numCompra.PadRight(25, " ") + "3" + Replace(CStr(dt.Rows(barra + 1).Item("TOTALCOMPRA")), ",", "").PadLeft(18, "0") + Replace(CStr(dt.Rows(barra + 1).Item("IMPORTE")), ",", "").PadLeft(18, "0") + "".PadRight(200, " ")
                                barra = barra + 1
                                PrintLine(1, detalleComprobante)
                                If barra = dt.Rows.Count - 1 Then
                                    Exit While
                                End If
                            End While
                        End If
                        ' Both are reassigned at the top of the next pass. Assigning Nothing sets
                        ' the Decimal to 0.
                        total = Nothing
                        valor = 0
                    Next
                End If
                FileClose(1)
                Cursor = Cursors.Default

                If dt.Rows.Count > 1 Then
                    Mensaje("Se ha exportado las planillas cargadas", WinPopup1)
                Else
                    Mensaje("Se han exportado las planillas cargadas", WinPopup1)
                End If

                cmdMostrar.Enabled = True
                cmdLimpiar.Enabled = True
            Catch ex As Exception
                ' The inner Catch covers failures while writing, including a short NUMCOMPRA. The
                ' file is then closed and keeps whatever was written before the error.
                MsgBox("Error.." & Chr(13) & "Ha ocurrido un error durante la exportación...", MsgBoxStyle.Critical, "Exportar")
                MsgBox(ex.ToString & " " & Cont.ToString)
                FileClose(1)
                TextBox3.Focus()
                Cursor = Cursors.Default
            End Try

        Catch ex As Exception
            MsgBox("Error.." & Chr(13) & "Dirección de exportación no válida...", MsgBoxStyle.Critical, "Exportar")
            FileClose(1)
            TextBox3.Focus()
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Copies row X's contact and bank fields into the shared fields that Exportar reads, turning
    ''' the S/D placeholder into an empty string.
    ''' </summary>
    Private Sub CargarDatosCabeceraPr(ByVal X As Long)
        If dt.Rows(X).Item("TELEFONO") = "S/D" Then
            telefono = ""
        Else
            telefono = dt.Rows(X).Item("TELEFONO")
        End If
        If dt.Rows(X).Item("EMAIL") = "S/D" Then
            email = ""
        Else
            email = dt.Rows(X).Item("EMAIL")
        End If
        ' A bank code of S/D and a CODBANCO of 6 both leave the bank code empty in the A line.
        If dt.Rows(X).Item("CODIGOBANCO") = "S/D" Then
            codigoBanco = ""
        Else
            If dt.Rows(X).Item("CODBANCO") = 6 Then '6 = INTERBANCO, POR ESO
                codigoBanco = ""
            Else
                codigoBanco = dt.Rows(X).Item("CODIGOBANCO")
            End If
        End If
        If dt.Rows(X).Item("CUENTABANCARIAPR") = "S/D" Then
            cuentaBanPr = ""
        Else
            ' Dashes are dropped before Exportar pads the account to 16, so 12-345-6 becomes
            ' 123456 and is then written as ten zeros followed by 123456.
            cuentaBanPr = Replace(dt.Rows(X).Item("CUENTABANCARIAPR"), "-", "")
        End If
        nombre = dt.Rows(X).Item("NOMBRE")
        nombre = RemoverCaractEsp(nombre)
    End Sub

    ''' <summary>
    ''' Deletes, without replacing, accented vowels, ñ, º and the listed punctuation, while keeping
    ''' spaces. For example, Añil &amp; Cía. S.A. becomes Ail  Ca SA, with two spaces where the
    ''' ampersand stood.
    ''' </summary>
    Private Function RemoverCaractEsp(ByVal nombre As String) As String
        Dim caracteresEspeciales As String = "[áéíóúÁÉÍÓÚñÑº_\,\.\/\`\-\*\´\!\%\(\)\+\&\:]"
        Dim exReg As New System.Text.RegularExpressions.Regex(caracteresEspeciales)
        nombre = exReg.Replace(nombre, "")
        Return nombre
    End Function

    ''' <summary>
    ''' Reads day, month and year by position from the short date string, so it relies on a
    ''' dd/MM/yyyy short date pattern. Such a date gives the year followed by the two-digit month.
    ''' </summary>
    Public Function FechaExportacion() As Object
        Dim dia As String = Mid(Now.ToShortDateString, 1, 2)
        Dim mes As String = Mid(Now.ToShortDateString, 4, 2)
        Dim ano As String = Mid(Now.ToShortDateString, 7)
        Dim anoMes As String = ano & mes
        Return anoMes
    End Function
#End Region

    Private Sub Fecha2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' The Up and Down arrows move along the entry chain: bank, account, number, due date,
    ''' from-sheet, to-sheet, notes, Button1. Up from the bank wraps to the notes.
    ''' </summary>
    Private Sub txtBanco_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBanco.KeyDown
        Select Case e.KeyCode
            Case Keys.Down
                txtCuenta.Focus()
            Case Keys.Up
                txtNotas.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Characters not found in StringCadena are swallowed. Enter resolves the typed bank number,
    ''' storing CODBANCO in Tag and then rewriting the number and description from it, and moves to
    ''' the account. '*' (42) opens the bank search only if StringCadena contains it, because any
    ''' rejected character has already been set to 0.
    ''' </summary>
    Private Sub txtBanco_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBanco.KeyPress
        Dim Keyasc As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(Keyasc)) = 0 Then
            Keyasc = 0
        Else
            If Keyasc = 13 Then
                If txtBanco.Text.Trim <> "" Then
                    txtBanco.Tag = sentFuncion.Descripcion_Tabla("CODBANCO", "BANCO", "NUMBANCO", txtBanco.Text.Trim, EmpCodigo)
                    txtBanco.Text = sentFuncion.Descripcion_Tabla("NUMBANCO", "BANCO", "CODBANCO", txtBanco.Tag, EmpCodigo)
                    lblBanco.Text = sentFuncion.Descripcion_Tabla("DESBANCO", "BANCO", "CODBANCO", txtBanco.Tag, EmpCodigo)
                Else
                    txtBanco.Tag = 0
                    txtBanco.Text = ""
                    lblBanco.Text = ""
                End If
                txtCuenta.Focus()
            End If
        End If
        If Keyasc = 42 Then
            Buscar_Tabla("BANCO", "DESBANCO", "CODBANCO", "NUMBANCO", "Buscar Banco", "", "", "", "", "", "", "", "", "", "", "", "")
            ' A zero Campo_clave_tablas is treated as no selection and clears the bank.
            If Campo_clave_tablas = 0 Then
                txtBanco.Tag = 0
                txtBanco.Text = ""
                lblBanco.Text = ""
            Else
                txtBanco.Tag = Campo_clave_tablas
                txtBanco.Text = sentFuncion.Descripcion_Tabla("NUMBANCO", "BANCO", "CODBANCO", Campo_clave_tablas, EmpCodigo)
                lblBanco.Text = sentFuncion.Descripcion_Tabla("DESBANCO", "BANCO", "CODBANCO", Campo_clave_tablas, EmpCodigo)
            End If
            Keyasc = 0
        End If
        If Keyasc = 0 Then e.Handled = True
    End Sub

    Private Sub txtCuenta_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCuenta.KeyDown
        Select Case e.KeyCode
            Case Keys.Down
                txtNumero.Focus()
            Case Keys.Up
                txtBanco.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Enter only moves on; the typed account is not looked up. '*' searches the accounts of the
    ''' bank in txtBanco.Tag. On a selection it also sets txtCodMoneda.Tag from the account; apart
    ''' from Limpiar, this is the only place that sets it, and it later filters the sheet lookups.
    ''' </summary>
    Private Sub txtCuenta_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCuenta.KeyPress
        Dim Keyasc As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(Keyasc)) = 0 Then
            Keyasc = 0
        Else
            If Keyasc = 13 Then txtNumero.Focus()
        End If

        If Keyasc = 42 Then
            Buscar_Tabla("CUENTABANCARIA", "DESCRIPCION", "NUMCUENTA", "NUMCUENTA", "Buscar Cuenta", "CODBANCO = " & Val(txtBanco.Tag) & " AND CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
            ' The account search reports its choice in Campo_numero_tablas, where the string 0
            ' means no selection.
            If Campo_numero_tablas = "0" Then
                txtCuenta.Tag = 0
                txtCuenta.Text = ""
                lblCuenta.Text = ""
            Else
                txtCuenta.Tag = Campo_numero_tablas
                txtCuenta.Text = sentFuncion.Descripcion_Tabla("NUMCUENTA", "CUENTABANCARIA", "NUMCUENTA", Campo_numero_tablas, EmpCodigo)
                lblCuenta.Text = sentFuncion.Descripcion_Tabla("DESCRIPCION", "CUENTABANCARIA", "NUMCUENTA", Campo_numero_tablas, EmpCodigo)
                txtCodMoneda.Tag = sentFuncion.Descripcion_Tabla("CODMONEDA", "CUENTABANCARIA", "NUMCUENTA", Campo_numero_tablas, EmpCodigo)
            End If
            Keyasc = 0
        End If
        If Keyasc = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Same resolution as Enter in txtBanco_KeyPress, so leaving the box by mouse or Tab also fills
    ''' the Tag and the description.
    ''' </summary>
    Private Sub txtBanco_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBanco.Validated
        If txtBanco.Text.Trim <> "" Then
            txtBanco.Tag = sentFuncion.Descripcion_Tabla("CODBANCO", "BANCO", "NUMBANCO", txtBanco.Text.Trim, EmpCodigo)
            txtBanco.Text = sentFuncion.Descripcion_Tabla("NUMBANCO", "BANCO", "CODBANCO", txtBanco.Tag, EmpCodigo)
            lblBanco.Text = sentFuncion.Descripcion_Tabla("DESBANCO", "BANCO", "CODBANCO", txtBanco.Tag, EmpCodigo)
        Else
            txtBanco.Tag = 0
            txtBanco.Text = ""
            lblBanco.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Down goes to txtNumero and Up to txtCuenta, but no other arrow handler leads into this box.
    ''' </summary>
    Private Sub txtTipoMovimiento_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTipoMovimiento.KeyDown
        Select Case e.KeyCode
            Case Keys.Down
                txtNumero.Focus()
            Case Keys.Up
                txtCuenta.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Keyasc is cleared before the search, so the '*' is not typed into the box.
    ''' </summary>
    Private Sub txtTipoMovimiento_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTipoMovimiento.KeyPress
        Dim Keyasc As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(Keyasc)) = 0 Then
            Keyasc = 0
        Else
            If Keyasc = 13 Then txtNumero.Focus()
        End If
        If Keyasc = 42 Then
            Keyasc = 0
            Buscar_Tabla("TIPODEBITO", "DESTIPODEBITO", "CODTIPODEBITO", "NUMTIPODEBITO", "Buscar Tipo de Débito", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                txtTipoMovimiento.Tag = 0
                txtTipoMovimiento.Text = ""
                lblTipoMovimiento.Text = ""
            Else
                txtTipoMovimiento.Tag = Campo_clave_tablas
                txtTipoMovimiento.Text = sentFuncion.Descripcion_Tabla("NUMTIPODEBITO", "TIPODEBITO", "CODTIPODEBITO", Campo_clave_tablas, EmpCodigo)
                lblTipoMovimiento.Text = sentFuncion.Descripcion_Tabla("DESTIPODEBITO", "TIPODEBITO", "CODTIPODEBITO", Campo_clave_tablas, EmpCodigo)
            End If
        End If
        If Keyasc = 0 Then e.Handled = True
    End Sub

    Private Sub txtDesdePlanilla_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDesdePlanilla.KeyDown
        Select Case e.KeyCode
            Case Keys.Down
                txtHastaPlanilla.Focus()
            Case Keys.Up
                fechaVcto.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Tag holds the CODPLANILLA found for the typed NUMPLANILLA within the current currency, and
    ''' Text is rewritten from it. Cargar uses the Tag, while Exportar's file name uses the Text.
    ''' </summary>
    Private Sub txtDesdePlanilla_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDesdePlanilla.KeyPress
        Dim Keyasc As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(Keyasc)) = 0 Then
            Keyasc = 0
        Else
            If Keyasc = 13 Then
                txtHastaPlanilla.Focus()
                If txtDesdePlanilla.Text.Trim <> "" Then
                    txtDesdePlanilla.Tag = sentFuncion.Validar_Tabla("CODPLANILLA", "PLANILLA", "CODMONEDA = " & txtCodMoneda.Tag & " AND NUMPLANILLA", txtDesdePlanilla.Text.Trim, EmpCodigo)
                    ' A zero Tag means no match, and the typed text is kept as it is.
                    If txtDesdePlanilla.Tag <> 0 Then
                        txtDesdePlanilla.Text = sentFuncion.Descripcion_Tabla("NUMPLANILLA", "PLANILLA", "CODMONEDA = " & txtCodMoneda.Tag & " AND CODPLANILLA", txtDesdePlanilla.Tag, EmpCodigo)
                    End If
                Else
                    txtDesdePlanilla.Tag = 0
                    txtDesdePlanilla.Text = ""
                End If
            End If
        End If
        If Keyasc = 42 Then
            ' The search lists the sheet number, date and total for the current currency. A
            ' selection sets both Tag and Text, while no selection leaves them unchanged.
            Buscar_Tabla("PLANILLA", "NUMPLANILLA", "CODPLANILLA", "NUMPLANILLA", "Buscar Planilla", "CODMONEDA = " & txtCodMoneda.Tag & " AND CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10), FECHAPLANILLA, 103)", "FECHA PLANILLA", "TOTALPLANILLA", "TOTAL PLANILLA", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
            Else
                txtDesdePlanilla.Tag = Campo_clave_tablas
                txtDesdePlanilla.Text = Campo_numero_tablas
            End If
            Keyasc = 0
        End If
        If Keyasc = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Same lookup as Enter, run each time the box loses focus after validation.
    ''' </summary>
    Private Sub txtDesdePlanilla_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDesdePlanilla.Validated
        If txtDesdePlanilla.Text.Trim <> "" Then
            txtDesdePlanilla.Tag = sentFuncion.Validar_Tabla("CODPLANILLA", "PLANILLA", "CODMONEDA = " & txtCodMoneda.Tag & " AND NUMPLANILLA", txtDesdePlanilla.Text.Trim, EmpCodigo)
            If txtDesdePlanilla.Tag <> 0 Then
                txtDesdePlanilla.Text = sentFuncion.Descripcion_Tabla("NUMPLANILLA", "PLANILLA", "CODMONEDA = " & txtCodMoneda.Tag & " AND CODPLANILLA", txtDesdePlanilla.Tag, EmpCodigo)
            End If
        Else
            txtDesdePlanilla.Tag = 0
            txtDesdePlanilla.Text = ""
        End If
    End Sub

    Private Sub txtHastaPlanilla_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHastaPlanilla.KeyDown
        Select Case e.KeyCode
            Case Keys.Down
                txtNotas.Focus()
            Case Keys.Up
                txtDesdePlanilla.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Same pattern as txtDesdePlanilla_KeyPress, applied to the upper end of the range.
    ''' </summary>
    Private Sub txtHastaPlanilla_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHastaPlanilla.KeyPress
        Dim Keyasc As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(Keyasc)) = 0 Then
            Keyasc = 0
        Else
            If Keyasc = 13 Then
                txtNotas.Focus()
                If txtHastaPlanilla.Text.Trim <> "" Then
                    txtHastaPlanilla.Tag = sentFuncion.Validar_Tabla("CODPLANILLA", "PLANILLA", "CODMONEDA = " & txtCodMoneda.Tag & " AND NUMPLANILLA", txtHastaPlanilla.Text.Trim, EmpCodigo)
                    If txtHastaPlanilla.Tag <> 0 Then
                        txtHastaPlanilla.Text = sentFuncion.Descripcion_Tabla("NUMPLANILLA", "PLANILLA", "CODMONEDA = " & txtCodMoneda.Tag & " AND CODPLANILLA", txtHastaPlanilla.Tag, EmpCodigo)
                    End If
                Else
                    txtHastaPlanilla.Tag = 0
                    txtHastaPlanilla.Text = ""
                End If
            End If
        End If
        If Keyasc = 42 Then
            Buscar_Tabla("PLANILLA", "NUMPLANILLA", "CODPLANILLA", "NUMPLANILLA", "Buscar Planilla", "CODMONEDA = " & txtCodMoneda.Tag & " AND CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10), FECHAPLANILLA, 103)", "FECHA PLANILLA", "TOTALPLANILLA", "TOTAL PLANILLA", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
            Else
                txtHastaPlanilla.Tag = Campo_clave_tablas
                txtHastaPlanilla.Text = Campo_numero_tablas
            End If
            Keyasc = 0
        End If
        If Keyasc = 0 Then e.Handled = True
    End Sub

    Private Sub txtNumero_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNumero.KeyDown
        Select Case e.KeyCode
            Case Keys.Down
                fechaVcto.Focus()
            Case Keys.Up
                txtCuenta.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Enter moves to the due date and is swallowed, so no character reaches the box.
    ''' </summary>
    Private Sub txtNumero_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNumero.KeyPress
        Dim Keyasc As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(Keyasc)) = 0 Then
            Keyasc = 0
        Else
            If Keyasc = 13 Then fechaVcto.Focus() : Keyasc = 0
        End If
        If Keyasc = 0 Then e.Handled = True
    End Sub

    Private Sub fechaVcto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fechaVcto.KeyDown
        Select Case e.KeyCode
            Case Keys.Down
                txtDesdePlanilla.Focus()
            Case Keys.Up
                txtNumero.Focus()
        End Select
    End Sub

    Private Sub fechaVcto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles fechaVcto.KeyPress
        Dim Keyasc As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(Keyasc)) = 0 Then
            Keyasc = 0
        Else
            If Keyasc = 13 Then
                txtDesdePlanilla.Focus()
                Keyasc = 0
            End If
        End If
        If Keyasc = 0 Then e.Handled = True
    End Sub

    Private Sub txtNotas_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNotas.KeyDown
        Select Case e.KeyCode
            Case Keys.Down
                Button1.Focus()
            Case Keys.Up
                txtHastaPlanilla.Focus()
        End Select
    End Sub

    Private Sub txtHastaPlanilla_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHastaPlanilla.Validated
        If txtHastaPlanilla.Text.Trim <> "" Then
            ' The sheet numbers are compared as numbers.
            If Val(txtHastaPlanilla.Text.Trim) < Val(txtDesdePlanilla.Text.Trim) Then
                ' The message is shown and both Text and Tag are cleared before the lookup below
                ' runs.
                Mensaje("El hasta no puede ser menor al desde", WinPopup1)
                txtHastaPlanilla.Tag = 0
                txtHastaPlanilla.Text = ""
            End If
            txtHastaPlanilla.Tag = sentFuncion.Validar_Tabla("CODPLANILLA", "PLANILLA", "CODMONEDA = " & txtCodMoneda.Tag & " AND NUMPLANILLA", txtHastaPlanilla.Text.Trim, EmpCodigo)
            If txtHastaPlanilla.Tag <> 0 Then
                txtHastaPlanilla.Text = sentFuncion.Descripcion_Tabla("NUMPLANILLA", "PLANILLA", "CODMONEDA = " & txtCodMoneda.Tag & " AND CODPLANILLA", txtHastaPlanilla.Tag, EmpCodigo)
            End If
        Else
            txtHastaPlanilla.Tag = 0
            txtHastaPlanilla.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Enter jumps to Button1, so after the notes the load is one more Enter away; the key itself
    ''' is swallowed.
    ''' </summary>
    Private Sub txtNotas_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNotas.KeyPress
        Dim Keyasc As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(Keyasc)) = 0 Then
            Keyasc = 0
        Else
            If Keyasc = 13 Then Button1.Focus() : Keyasc = 0
        End If
        If Keyasc = 0 Then e.Handled = True
    End Sub
End Class
