''' <summary>
''' Loads supplier rows for a date range into the shared table dt, then previews them as a report or
''' exports them as a semicolon-separated text file. The flow is Cargar (cargarDatos fills dt and
''' locks the dates), then Mostrar (infAnualSet) or Generar (generarTXT), and Limpiar returns the
''' form to its starting state. Which of the two constant contact sets is sent with the data query
''' depends on the current company's name. Window state and the two gradient colours are read from
''' ElriVo.xml on load and written back to it on closing.
''' </summary>
Public Class ProveedoresIRP
    Inherits System.Windows.Forms.Form

    Dim i As Integer
    Dim Color1, Color2 As String
    Dim condiciones As String = ""
    Dim canDecimales As Int32

    ''' <summary>
    ''' One instance serves both to fetch the rows (proveedoresIRP) and to build the report's data
    ''' source (InfProveedoresIRP).
    ''' </summary>
    Dim informes As New SentInformes.Informes
    Dim Ver As VerInformes
    Dim reporte As Reportes.InfAnualSet
    Dim Tipo As Integer = 0

    ''' <summary>
    ''' Replaced wholesale by cargarDatos, read by Validaciones, infAnualSet and generarTXT, and
    ''' emptied by Limpiar; it must exist before Limpiar runs.
    ''' </summary>
    Dim dt As DataTable

    ''' <summary>
    ''' Contact fields passed to informes.proveedoresIRP when the company-name test in cargarDatos
    ''' matches; the PRILAFEN set below is sent otherwise.
    ''' </summary>
    Private Const CORREO_RALSALIA As String = "contabilidad@empresa.example"
    Private Const DPTO_RALSALIA As String = "12"
    Private Const DISTRITO_RALSALIA As String = "153"
    Private Const BARRIO_RALSALIA As String = "3568"
    Private Const DIRECION_RALSALIA As String = "Calle Ejemplo 123"
    Private Const PREFIJOTEL_RALSALIA As String = "21"
    Private Const TEL_RALSALIA As String = "555010"
    Private Const PREFIJOCEL_RALSALIA As String = "0"
    Private Const CEL_RALSALIA As String = "0"

    Private Const CORREO_PRILAFEN As String = "contabilidad@empresa.example"
    Private Const DPTO_PRILAFEN As String = "11"
    Private Const DISTRITO_PRILAFEN As String = "210"
    Private Const BARRIO_PRILAFEN As String = "3557"
    Private Const DIRECION_PRILAFEN As String = "Calle Ejemplo 456"
    Private Const PREFIJOTEL_PRILAFEN As String = "21"
    Private Const TEL_PRILAFEN As String = "5550102"
    Private Const PREFIJOCEL_PRILAFEN As String = "986"
    Private Const CEL_PRILAFEN As String = "555013"

    ''' <summary>
    ''' Refresh repaints the gradient from the controls' current colours; the names are kept in
    ''' Color1 and Color2 only so that _Closing can save them.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient running from TopLeftColor to
    ''' BottomRightColor, in place of the base background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' LinearGradientBrush throws when the client rectangle has zero width or height, as when
        ' minimised, so painting is skipped in that case.
        Try
            Using br As System.Drawing.Brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
                e.Graphics.FillRectangle(br, Me.ClientRectangle)
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' A gradient is sized to the old rectangle, so every resize forces a full repaint.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads the settings file next to the executing assembly and applies only the entries whose
    ''' key is this form's Name, Name &amp; "Color1" or Name &amp; "Color2".
    ''' </summary>
    Private Sub Configuraciones()
        Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly

        Dim assemblyLocation As String = assembly.Location
        Dim myFile As String = assemblyLocation

        myFile = System.IO.Path.GetDirectoryName(assemblyLocation)

        Dim b As New System.IO.FileInfo(myFile & "\ElriVo.xml")

        Dim doc As New Xml.XmlDocument
        doc.Load(b.FullName)

        Dim nodo As Xml.XmlNode
        For Each nodo In doc.Item("configuration").Item("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only the exact value "1" maximises the window; any other value restores the
                    ' normal state.
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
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
    ''' Writes the state back into the same file, but only into add entries that already exist; keys
    ''' that are missing are not created.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim assemblyLocation As String = assembly.Location

        Dim myFile As String = assemblyLocation

        myFile = System.IO.Path.GetDirectoryName(assemblyLocation)

        Dim b As New System.IO.FileInfo(myFile & "\ElriVo.xml")

        Dim doc As New Xml.XmlDocument
        doc.Load(b.FullName)

        Dim nodo As Xml.XmlNode
        For Each nodo In doc.Item("configuration").Item("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    ' Color1 and Color2 are set only by the ColorChanged handler.
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' The whole document is saved, so any other entries in the file are kept unchanged.
        doc.Save(b.FullName)
    End Sub

    ''' <summary>
    ''' Asc of the Escape character is 27, which equals Keys.Escape, so the cast comparison matches
    ''' that key.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = CShort(System.Windows.Forms.Keys.Escape) Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns to the pre-load state: the dates become editable again and only Cargar and Limpiar
    ''' stay enabled.
    ''' </summary>
    Private Sub Limpiar()
        Me.Fecha1.ReadOnly = False
        Me.Fecha2.ReadOnly = False
        Me.Fecha1.ResetText()
        Me.Fecha2.ResetText()
        Me.Fecha1.Focus()
        dt.Rows.Clear()
        Me.cmdMostrar.Enabled = False
        Me.cmdGenerar.Enabled = False
        Me.cmdCargar.Enabled = True
        Me.cmdLimpiar.Enabled = True
    End Sub

    Private Sub Texto()
        Me.Label3.Text = "Desde fecha periodo"
        Me.Label2.Text = "Hasta fecha periodo"
        Me.cmdMostrar.Text = "&Mostrar"
        Me.cmdLimpiar.Text = "&Limpiar"
        Me.cmdCargar.Text = "&Cargar Datos"
        Me.cmdGenerar.Text = "&Generar TXT"
        Me.Tool1.SetToolTip(Me.cmdMostrar, "Muestra el informe")
        Me.Tool1.SetToolTip(Me.cmdLimpiar, "Limpia los criterios del informe")
        ' Texto runs once, from _Load, so Salir is attached only once.
        AddHandler KeyPress, New System.Windows.Forms.KeyPressEventHandler(AddressOf Salir)
    End Sub

    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        ' Created before Limpiar because Limpiar clears its rows.
        dt = New DataTable("DatosIRP")
        Limpiar()
        Texto()
        ' Runs last so the saved window state and colours override the designer defaults. It reads
        ' ElriVo.xml beside the executing assembly and throws if the file or its
        ' configuration/Usuario element is missing.
        Configuraciones()
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' Shows the report only when at least one row is loaded.
        If Validaciones() = True Then
            infAnualSet()
        End If
    End Sub

    ''' <summary>
    ''' Creates a new viewer and report on each call, so every click opens a separate window.
    ''' </summary>
    Private Sub infAnualSet()
        Dim fun As New Funcion.Sistema
        Ver = New VerInformes
        reporte = New Reportes.InfAnualSet
        Dim Path As String = fun.AppPath(False)
        Try
            ' Drops a trailing "bin" folder from the application path, e.g. "C:\App\bin" becomes
            ' "C:\App". A path shorter than three characters makes Substring throw, and the empty
            ' Finally lets that exception through.
            Dim letra As String = Path.Substring(Path.Length - 3, 3)
            If letra = "bin" Then
                Path = Path.Substring(0, Path.Length - 4)
            End If
        Finally

        End Try
        Path += "\DsBalance.xsd"
        ' The report uses FechaCadena from the date controls, while cargarDatos queried with their
        ' Text.
        reporte.SetDataSource(informes.InfProveedoresIRP(Path, dt, Me.Fecha1.FechaCadena, Me.Fecha2.FechaCadena, EmpCodigo))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Ver.Show()
    End Sub

    ''' <summary>
    ''' True for one or more loaded rows.
    ''' </summary>
    Function Validaciones() As Boolean
        Dim sw As Boolean = False
        If dt.Rows.Count > 0 Then
            sw = True
        End If
        Return sw
    End Function

    Private Sub ArmarCondicion()
        ' Only resets condiciones to an empty string.
        condiciones = ""
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenerar.Click
        Dim Rst As String = ""
        ' With AddExtension on, a name typed without an extension gets ".txt" appended.
        dlExportar.AddExtension = True
        dlExportar.DefaultExt = "txt"

        If dlExportar.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Rst = dlExportar.FileName
        End If
        ' Rst stays empty when the dialog is cancelled.
        If Rst = "" Then
            Mensaje("No ha Seleccionado directorio para exportar")
        Else
            If Me.generarTXT(Rst) Then
                MsgBox("Archivo generado con éxito!")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes one line per row of dt and returns False, after showing its own message, if anything
    ''' throws; lines already written stay in the file.
    ''' </summary>
    Public Function generarTXT(ByVal direccion As String) As Boolean
        Dim i, j As Integer
        Dim Linea As String = ""
        Try
            ' Fixed file number 1; the Finally block closes it on both success and failure.
            FileOpen(1, direccion, OpenMode.Output, OpenAccess.Write)
            For i = 0 To dt.Rows.Count - 1
                ' Rows whose TIPOFILA is 1 use a short layout: TIPOFILA, RUC, DV, TIPOPAGO and the
                ' rounded MONTOBRUTO, followed by a run of empty fields. A DBNull MONTOBRUTO makes
                ' CDec throw, so the export ends with False.
                If dt.Rows(i).Item("TIPOFILA") = 1 Then
                    ' Math.Round with 0 digits rounds halves to even (1234.5 gives 1234, 1235.5
                    ' gives 1236), and the Split keeps only the text before any comma.
                    PrintLine(1, String.Concat(dt.Rows(i).Item("TIPOFILA").ToString.Trim, ";", dt.Rows(i).Item("RUC").ToString.Trim, ";", dt.Rows(i).Item("DV").ToString.Trim, ";", dt.Rows(i).Item("TIPOPAGO").ToString.Trim, ";", Math.Round(CDec(dt.Rows(i).Item("MONTOBRUTO")), 0).ToString.Trim.Split(CChar(","))(0), ";;;;;;;;;;;;;;;;;;;"))
                Else
                    Linea = ""
                    ' Every other row writes all columns in table order, each followed by ";".
                    ' Blank or whitespace-only values become an empty field.
                    For j = 0 To dt.Columns.Count - 1
                        If dt.Rows(i).Item(j).ToString.Trim = "" Then
                            Linea = Linea & ";"
                        Else
                            ' Column index 8 is rounded to a whole number the same way as
                            ' MONTOBRUTO above.
                            If j = 8 Then
                                Linea = Linea & Math.Round(CDec(dt.Rows(i).Item(j)), 0).ToString.Trim.Split(CChar(","))(0) & ";"
                            Else
                                Linea = Linea & (dt.Rows(i).Item(j) & ";"c)
                            End If
                        End If
                    Next
                    PrintLine(1, String.Concat(Linea))
                End If
            Next
            generarTXT = True
        Catch ex As Exception
            MsgBox("Error al generar el txt")
            generarTXT = False
        Finally
            FileClose(1)
        End Try
    End Function

    ''' <summary>
    ''' cargarDatos replaces dt. Success needs more than one row, so a one-row result is handled as
    ''' "no data".
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCargar.Click
        cargarDatos()
        If dt.Rows.Count > 1 Then
            Me.cmdMostrar.Enabled = True
            Me.cmdGenerar.Enabled = True
            ' Locking the dates keeps them matched to the loaded rows until Limpiar unlocks them.
            Me.cmdCargar.Enabled = False
            Me.Fecha1.ReadOnly = True
            Me.Fecha2.ReadOnly = True
        Else
            MsgBox("No hay datos para cargar")
            dt.Rows.Clear()
            Me.cmdCargar.Enabled = True
            Me.cmdMostrar.Enabled = False
            Me.cmdGenerar.Enabled = False
            Me.cmdLimpiar.Focus()
            Me.Fecha1.ReadOnly = False
            Me.Fecha2.ReadOnly = False
        End If

    End Sub

    Private Sub cargarDatos()
        ' The first constant set is chosen when the company's NOMCONTRIBUYENTE contains the fixed
        ' substring tested here, otherwise the second set. Both calls pass the date controls' raw
        ' Text.
        If funcion.Descripcion_Tabla3("NOMCONTRIBUYENTE", "EMPRESA", "CODEMPRESA", EmpCodigo).Contains("MOLINO") Then
            dt = informes.proveedoresIRP(Me.Fecha1.Text, Me.Fecha2.Text, CORREO_RALSALIA, DPTO_RALSALIA, DISTRITO_RALSALIA, BARRIO_RALSALIA, DIRECION_RALSALIA, PREFIJOTEL_RALSALIA, TEL_RALSALIA, PREFIJOCEL_RALSALIA, CEL_RALSALIA, EmpCodigo)
        Else
            dt = informes.proveedoresIRP(Me.Fecha1.Text, Me.Fecha2.Text, CORREO_PRILAFEN, DPTO_PRILAFEN, DISTRITO_PRILAFEN, BARRIO_PRILAFEN, DIRECION_PRILAFEN, PREFIJOTEL_PRILAFEN, TEL_PRILAFEN, PREFIJOCEL_PRILAFEN, CEL_PRILAFEN, EmpCodigo)
        End If
    End Sub

    ''' <summary>
    ''' Up and Down arrows move focus between the inputs in order: cmdMostrar, Fecha1, Fecha2,
    ''' cmdCargar.
    ''' </summary>
    Private Sub Fecha1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                Me.cmdMostrar.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                Me.Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' 13 is Enter, which moves focus on to the second date.
        If KeyAscii = 13 Then
            Me.Fecha2.Focus()
        End If
        ' 42 is the "*" character.
        If KeyAscii = 42 Then
            Mensaje(Me.Fecha1.Mensaje)
        End If
    End Sub

    Private Sub Fecha1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha1.TextChanged
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Me.Fecha1.Mensaje)
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up
                Me.Fecha1.Focus()
                e.Handled = True
            Case System.Windows.Forms.Keys.Down
                Me.cmdCargar.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Enter moves focus on to the load button.
        If KeyAscii = 13 Then
            Me.cmdCargar.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Me.Fecha2.Mensaje)
        End If
    End Sub
    Private Sub Fecha2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha2.TextChanged

    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje)
        ' An empty second date is filled with today's date in the current culture's short format.
        If Me.Fecha2.FechaCadena = "" Then
            Me.Fecha2.Text = Now.ToShortDateString
        End If
    End Sub

End Class
