Imports System.Data.SqlClient
Imports System.Xml
Imports CrystalDecisions.CrystalReports.Engine

''' <summary>
''' The range screen the report menus open: a date range (Fecha1-Fecha2), a supplier range
''' (TextBox1-TextBox2, NUMPROVEEDOR) and a currency range (TextBox3-TextBox4, NUMMONEDA), each end
''' optional. cmdMostrar selects, for the session's company and the ranges entered, what the screen
''' gives in Consulta and shows it in VerInformes through the screen's report (Informe). Each
''' screen hides the ranges it does not use (Rangos).
''' </summary>
Partial Public MustInherit Class RangoInforme

    Protected ser As New BD.ABD

    ''' <summary>The supplier's name as the data classes put it together: surname, then name.</summary>
    Protected Const NombreProveedor As String = "LTRIM(RTRIM(ISNULL(P.APELLIDO, '')) + ' ' + RTRIM(ISNULL(P.NOMBRE, ''))) AS PROVEEDOR"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The key of the screen in ElriVo.xml and the table the report gets are the screen's class name.
        Name = Me.GetType().Name
    End Sub

    ''' <summary>The SELECT of the screen; Condiciones gives it the ranges, and @empresa is the session's company.</summary>
    Protected MustOverride Function Consulta(ByVal cmd As SqlCommand) As String

    ''' <summary>The report the rows are shown through: the stand-in's plain report unless the screen has its own.</summary>
    Protected Overridable Function Informe() As ReportDocument
        Return New ReportDocument
    End Function

    ''' <summary>Shows only the ranges the screen filters on.</summary>
    Protected Sub Rangos(ByVal fechas As Boolean, ByVal proveedores As Boolean, ByVal monedas As Boolean)
        pnlFechas.Visible = fechas
        pnlProveedores.Visible = proveedores
        pnlMonedas.Visible = monedas
        usaFechas = fechas
        usaProveedores = proveedores
        usaMonedas = monedas
        ClientSize = New Size(ClientSize.Width, If(fechas, pnlFechas.Height, 0) + If(proveedores, pnlProveedores.Height, 0) +
                              If(monedas, pnlMonedas.Height, 0) + pnlBotones.Height)
    End Sub

    Private usaFechas As Boolean = True
    Private usaProveedores As Boolean = True
    Private usaMonedas As Boolean = True

    Public Sub Configuraciones()
        Dim Carpeta As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        Dim xmldoc As New XmlDocument
        xmldoc.Load(Carpeta + "\ElriVo.xml")
        For Each node As XmlNode In xmldoc.Item("configuration").Item("Usuario")
            If node.Name = "add" AndAlso node.Attributes.GetNamedItem("key").Value = Name Then
                If node.Attributes.GetNamedItem("value").Value = "1" Then
                    WindowState = FormWindowState.Maximized
                Else
                    WindowState = FormWindowState.Normal
                End If
            End If
        Next
    End Sub

    Public Sub Limpiar()
        For Each caja As TextBox In {Fecha1, Fecha2, TextBox1, TextBox2, TextBox3, TextBox4}
            caja.Text = ""
        Next
        For Each etiqueta As Label In {Label7, Label8, Label9, Label10}
            etiqueta.Text = ""
        Next
    End Sub

    Private Sub RangoInforme_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        For Each panel As Panel In {pnlFechas, pnlProveedores, pnlMonedas, pnlBotones}
            AsignarEventos(panel)
        Next
        Limpiar()
        Configuraciones()
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdMostrar.Click
        If Validaciones() Then Mostrar()
    End Sub

    ''' <summary>"To" may not come before "from": the codes as validacion_rango_informe compares them, the dates as dates.</summary>
    Public Function Validaciones() As Boolean
        For Each rango As TextBox() In {New TextBox() {TextBox1, TextBox2}, New TextBox() {TextBox3, TextBox4}}
            Dim aviso As String = sentfuncion.validacion_rango_informe(rango(0), rango(1))
            If aviso <> "0" Then
                Mensaje(aviso)
                Return False
            End If
        Next
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha desde debe ser Menor")
                Fecha2.Focus()
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>Selects the screen's rows and shows them in VerInformes through the screen's report.</summary>
    Protected Overridable Sub Mostrar()
        Dim ds As New DataSet
        Dim cnn As SqlConnection = ser.Abrir()
        Try
            Using cmd As New SqlCommand("", cnn)
                cmd.Parameters.AddWithValue("@empresa", EmpCodigo)
                cmd.CommandText = Consulta(cmd)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(ds, Name)
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Exit Sub
        Finally
            ser.Cerrar(cnn)
        End Try
        Dim reporte As ReportDocument = Informe()
        reporte.SetDataSource(ds)
        Dim ver As New VerInformes
        ver.Text = Text
        ver.MyCrystalReportViewer1.ReportSource = reporte
        ver.Show()
    End Sub

    ''' <summary>
    ''' The ranges entered on the screen, as " AND ..." conditions on the columns given (Nothing: that
    ''' range is not filtered), their values as parameters of the command. An empty end leaves its side open; the
    ''' "to" date takes in the whole day; codes compare as validacion_rango_informe compares them.
    ''' </summary>
    Protected Function Condiciones(ByVal cmd As SqlCommand, ByVal columnaFecha As String,
                                   Optional ByVal columnaProveedor As String = "P.NUMPROVEEDOR",
                                   Optional ByVal columnaMoneda As String = "M.NUMMONEDA") As String
        Dim texto As String = ""
        If usaFechas And columnaFecha IsNot Nothing Then
            If Fecha1.FechaCadena <> "" Then
                texto &= " AND " & columnaFecha & " >= @fechadesde"
                Parametro(cmd, "@fechadesde", Fecha1.FechaDate)
            End If
            If Fecha2.FechaCadena <> "" Then
                texto &= " AND " & columnaFecha & " < @fechahasta"
                Parametro(cmd, "@fechahasta", Fecha2.FechaDate.AddDays(1))
            End If
        End If
        If usaProveedores Then texto &= Codigos(cmd, columnaProveedor, TextBox1, TextBox2, "proveedor")
        If usaMonedas Then texto &= Codigos(cmd, columnaMoneda, TextBox3, TextBox4, "moneda")
        Return texto
    End Function

    Private Function Codigos(ByVal cmd As SqlCommand, ByVal columna As String, ByVal desde As TextBox, ByVal hasta As TextBox, ByVal nombre As String) As String
        If columna Is Nothing Then Return ""
        Dim numero As String = "REPLICATE('0', 10 - LEN(LTRIM(" & columna & "))) + LTRIM(RTRIM(" & columna & "))"
        Dim texto As String = ""
        If desde.Text.Trim <> "" Then
            texto &= " AND " & numero & " >= @" & nombre & "desde"
            Parametro(cmd, "@" & nombre & "desde", desde.Text.Trim.PadLeft(10, "0"c))
        End If
        If hasta.Text.Trim <> "" Then
            texto &= " AND " & numero & " <= @" & nombre & "hasta"
            Parametro(cmd, "@" & nombre & "hasta", hasta.Text.Trim.PadLeft(10, "0"c))
        End If
        Return texto
    End Function

    ''' <summary>A value of the command; a query that filters two selects on the same range gives it once.</summary>
    Protected Shared Sub Parametro(ByVal cmd As SqlCommand, ByVal nombre As String, ByVal valor As Object)
        If Not cmd.Parameters.Contains(nombre) Then cmd.Parameters.AddWithValue(nombre, valor)
    End Sub

    ''' <summary>The date the report is taken at: the "to" date, or today without one.</summary>
    Protected ReadOnly Property FechaCorte As Date
        Get
            If Fecha2.FechaCadena <> "" Then Return Fecha2.FechaDate
            Return Today
        End Get
    End Property

#Region "Rangos de codigos"

    Private Sub Proveedor_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox1.Validated, TextBox2.Validated
        Dim caja As TextBox = CType(sender, TextBox)
        Mensaje(sentfuncion.descripcion_rango(caja, If(caja Is TextBox1, Label7, Label8), "NUMPROVEEDOR", "PROVEEDOR", "NOMBRE", EmpCodigo))
        Mensaje(sentfuncion.validacion_rango_informe(TextBox1, TextBox2))
    End Sub

    Private Sub Moneda_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox3.Validated, TextBox4.Validated
        Dim caja As TextBox = CType(sender, TextBox)
        Mensaje(sentfuncion.descripcion_rango(caja, If(caja Is TextBox3, Label9, Label10), "NUMMONEDA", "MONEDA", "DESMONEDA", EmpCodigo))
        Mensaje(sentfuncion.validacion_rango_informe(TextBox3, TextBox4))
    End Sub

    Private Sub Fecha_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles Fecha1.Validated, Fecha2.Validated
        Mensaje(CType(sender, Fecha.Fecha).Mensaje)
    End Sub

    ''' <summary>Enter goes to the next box; "*" searches the supplier or currency and puts its number in the box.</summary>
    Private Sub Rango_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Fecha1.KeyPress, Fecha2.KeyPress,
            TextBox1.KeyPress, TextBox2.KeyPress, TextBox3.KeyPress, TextBox4.KeyPress
        Dim caja As TextBox = CType(sender, TextBox)
        If e.KeyChar = ChrW(eKeyAscii.vbKeyReturn) Then
            SelectNextControl(caja, True, True, True, True)
            e.Handled = True
        ElseIf e.KeyChar = "*"c AndAlso Not TypeOf caja Is Fecha.Fecha Then
            If caja Is TextBox1 Or caja Is TextBox2 Then
                Buscar_Tabla("PROVEEDOR", "NOMBRE", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor")
                If Campo_clave_tablas <> "0" Then caja.Text = sentfuncion.Descripcion_Tabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Campo_clave_tablas, EmpCodigo)
            Else
                Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda")
                If Campo_clave_tablas <> "0" Then caja.Text = sentfuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
            End If
            e.Handled = True
        End If
    End Sub

#End Region

End Class
