Imports System.Data.SqlClient

''' <summary>
''' The program's session: the company, branch, user, system and module in use, the decimals,
''' colours and sizes the screens apply, and the helpers every screen calls without a prefix
''' (Mensaje, AsignarEventos, the date-closing check, the lookups of Funcion).
''' </summary>
Public Module Principal

#Region "Sesion"
    Public EmpCodigo As Long
    Public EmpDescripcion As String = ""
    Public SucCodigo As Long
    Public SucDescripcion As String = ""
    Public UsuCodigo As Long
    Public UsuDescripcion As String = ""
    Public UsuNivel As Integer
    ''' <summary>The SISTEMAS.NUMSISTEMAS of this program, and the module (MODULOS.DESMODULO) being opened.</summary>
    Public NumSistemas As String = ""
    Public ModuloCodigo As String = ""
    Public IpMaquina As String = ""
    Public SucursalTimbrado As String = ""
    Public CajaTimbrado As String = ""
    Public nomImpresora As String = ""
    ''' <summary>The name of the main currency.</summary>
    Public MONEDA1 As String = ""
    ''' <summary>The bounds of the working period, dd/MM/yyyy; "0" when none is set.</summary>
    Public PERIODO1 As String = "0"
    Public PERIODO2 As String = "0"
    Public MesDeTrabajo As Integer = Today.Month
#End Region

#Region "Formato de las pantallas"
    Public CANDECIMALESIMPORTE As Integer
    Public CANDECIMALESCANTIDAD As Integer
    ''' <summary>Colours as "R,G,B": 1 entry boxes, 2 labels, 3 buttons, 4 check boxes.</summary>
    Public CONCOLOR1 As String = "0,0,0"
    Public CONCOLOR2 As String = "0,0,0"
    Public CONCOLOR3 As String = "0,0,0"
    Public CONCOLOR4 As String = "0,0,0"
    ''' <summary>Font sizes (the screens add 0.25 points): 1 entry boxes, 2 labels, 3 buttons, 4 others.</summary>
    Public TAMANO1 As Single = 8
    Public TAMANO2 As Single = 8
    Public TAMANO3 As Single = 8
    Public TAMANO4 As Single = 8
    ''' <summary>The keys the text and code boxes accept: letters (with ñ and accents), digits, space, the punctuation of names, addresses and dates, "*" (search), Backspace and Enter.</summary>
    Public StringCadena As String = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúüÁÉÍÓÚÜ0123456789 .,-/()&'""#°@*" & ChrW(eKeyAscii.vbKeyBack) & ChrW(eKeyAscii.vbKeyReturn)
    ''' <summary>The keys the number boxes accept: digits, Backspace and Enter.</summary>
    Public StringNumero As String = "0123456789" & ChrW(eKeyAscii.vbKeyBack) & ChrW(eKeyAscii.vbKeyReturn)
#End Region

#Region "Busqueda y configuracion de ventas"
    ''' <summary>The columns and table BuscarCodigo, BuscarProducto and BuscadoresGrilla list.</summary>
    Public CodigoBus As String = ""
    Public NumCodigoBus As String = ""
    Public DescripcionBus As String = ""
    Public NombreTablaBus As String = ""

    ''' <summary>The sales tax settings of the company (CONPARAMETRO), read by CargarVentasConfig.</summary>
    Public IVA_VENTAS As Integer
    Public IRE_VENTAS As Integer
    Public IRP_RSP_VENTAS As Integer
    Public NOIMPUTA_VENTAS As Integer
#End Region

    Public sentfuncion As New Global.Funcion.Funcion
    Public funcion As New Global.Funcion.Funcion

    ''' <summary>The key codes the older screens compare with.</summary>
    Public Enum eKeyAscii
        vbKeyBack = 8
        vbKeyReturn = 13
    End Enum

    Public Enum eKeyEvent
        vbKeyUp = 38
        vbKeyDown = 40
    End Enum

    ''' <summary>The main window that is open (the MDI container), or Nothing.</summary>
    Public ReadOnly Property MDI() As Object
        Get
            For Each f As Form In Application.OpenForms
                If f.IsMdiContainer Then Return f
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Shows a message in the pop-up given, else in the main window's pop-up, else in a message
    ''' box. "0" and empty text mean there is nothing to say.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String, Optional ByVal win As WinPopup.WinPopup = Nothing)
        If mensaje_desplegar Is Nothing OrElse mensaje_desplegar.Trim = "" OrElse mensaje_desplegar.Trim = "0" Then Exit Sub
        If win Is Nothing AndAlso MDI IsNot Nothing Then
            For Each c As Control In CType(MDI, Form).Controls
                If TypeOf c Is WinPopup.WinPopup Then win = CType(c, WinPopup.WinPopup)
            Next
        End If
        If win Is Nothing Then
            MsgBox(mensaje_desplegar, MsgBoxStyle.Information, "ElriVo")
            Exit Sub
        End If
        win.WinPopupTitulo = "ElriVo"
        win.WinPopupMensaje = mensaje_desplegar
        win.WinPopupAutoHide = True
        win.WinPopupGosthSpeed = 25
        win.WinPopupAutoShow = True
        win.WinPopupGosth = True
    End Sub

    ''' <summary>
    ''' Gives the direct children of a screen the session's fonts and colours, and closes the
    ''' screen on Escape.
    ''' </summary>
    Public Sub AsignarEventos(ByVal formulario As Control)
        Dim letraEntrada As Single = TAMANO1 + 0.25
        Dim letraEtiqueta As Single = TAMANO2 + 0.25
        Dim letraBoton As Single = TAMANO3 + 0.25
        For Each l As Control In formulario.Controls
            AddHandler l.KeyPress, AddressOf Salir
            Select Case l.GetType.Name
                Case "TextBox", "RadioButton", "TxtConta", "ComboBox", "TxtMoneda", "DataGrid"
                    Estilo(l, letraEntrada, CONCOLOR1)
                Case "Label", "GroupBox"
                    Estilo(l, letraEtiqueta, CONCOLOR2)
                Case "CheckBox"
                    Estilo(l, letraEntrada, CONCOLOR4)
                Case "Button"
                    Estilo(l, letraBoton, CONCOLOR3)
            End Select
        Next
    End Sub

    Private Sub Estilo(ByVal control As Control, ByVal tamano As Single, ByVal color As String)
        control.Font = New Font("Microsoft Sans Serif", tamano, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        control.ForeColor = Drawing.Color.FromArgb(sentfuncion.ColorRed(color), sentfuncion.ColorGreen(color), sentfuncion.ColorBlue(color))
    End Sub

    Private Sub Salir(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If Asc(e.KeyChar) = Keys.Escape Then CType(sender, Control).FindForm().Close()
    End Sub

    ''' <summary>
    ''' False when the date falls before the start of the company's open period
    ''' (CONPARAMETRO.INICIO), that is on or before the last closing. Text that is not a date, or a
    ''' company with no period, is not held back here.
    ''' </summary>
    Public Function ControlFechaCierre(ByVal fecha As String) As Boolean
        If Not IsDate(fecha) Then Return True
        Dim inicio As String = sentfuncion.Periodo_Fecha_Inicio(EmpCodigo)
        If Not IsDate(inicio) Then Return True
        Return CDate(fecha) >= CDate(inicio)
    End Function

    ''' <summary>Reads the company's sales tax settings from CONPARAMETRO (0 when it has none).</summary>
    Public Sub CargarVentasConfig()
        Dim dr As SqlDataReader = sentfuncion.BuscarParametro(EmpCodigo)
        If dr Is Nothing Then Exit Sub
        Try
            If dr.Read() Then
                IVA_VENTAS = CInt(dr("IVA_VENTAS"))
                IRE_VENTAS = CInt(dr("IRE_VENTAS"))
                IRP_RSP_VENTAS = CInt(dr("IRP_RSP_VENTAS"))
                NOIMPUTA_VENTAS = CInt(dr("NOIMPUTA_VENTAS"))
            End If
        Finally
            dr.Close()
        End Try
    End Sub

    ''' <summary>The modules (MODULOS.DESMODULO) the menus of this program check before opening a screen.</summary>
    Private ReadOnly Modulos() As String = { _
        "Proveedor", "Banco", "Pais", "Departamento", "Ciudad", "Zona", "Sucursal", "Monedas", "Iva", "Concepto Nota de Credito", _
        "Tipos de Comprobante", "TipoPago", "TipoTarjeta", "TipoRetencion", "TipoGasto", "Responsable", "Responsable Orden de Compra", _
        "Lugar Emision Orden de Compra", "Cotización de Monedas", "DebitosProveedores", "OrdenPago", "Raltetix", "Retencion", "Planilla", _
        "Consulta de Planilla", "Pagos de Planilla", "PagoAutomaticoProveedor", "AplicacionPagoAvance", "Rango de Comprobantes", _
        "Configuracion", "Configuración Proveedores", "RangoProveedores", "RangoExtractoCuentasProveedor", "RangoAntiguedadSaldoProveedor", _
        "RangoFacturaCreditoProveedor", "RangoMovimientosRegistradosProveedor", "RangoRetenciones", "ResumenSaldoProveedores", _
        "Resumen de Facturas por Fecha", "Resumen de Facturas por Tipo de Gasto", "Resumen de Gastos por Caja", _
        "Resumen de Pagos por Fecha", "Resumen de IVA en Facturas", "Pagos por Forma de Pago", _
        "Orden de Pago por Proveedor", "Orden de Pago por Cheque", "Orden de Pago Pendiente", "Listado de Cheques Emitidos", _
        "Listado de Cotización de Monedas", "Facturas a Pagar por Fecha", "Facturas Pendientes de Pago", "Pagos con Nota de Crédito", _
        "Pagos con Diferencia de Cambio", "Rendición de Pagos", "Control de Facturas por Forma de Pago", "Anticipos pendientes de Aplicación", _
        "Acumulado de Compras y Pagos"}

    ''' <summary>
    ''' Registers this system (SISTEMAS) when the company lacks it, and gives the user a row, with
    ''' no permission yet, for each module of the menus that the user lacks. A module keeps the
    ''' code it has for other users; a new one takes the next code.
    ''' </summary>
    Public Sub VerificarModulos()
        Dim codSistemas As Long = sentfuncion.Validar_Tabla("CODSISTEMAS", "SISTEMAS", "NUMSISTEMAS", NumSistemas, CStr(EmpCodigo))
        If codSistemas = 0 Then
            If Not sentfuncion.InsertarSistemas(UsuCodigo, EmpCodigo, NumSistemas, "Proveedores") Then Exit Sub
            codSistemas = sentfuncion.Validar_Tabla("CODSISTEMAS", "SISTEMAS", "NUMSISTEMAS", NumSistemas, CStr(EmpCodigo))
        End If
        Dim agregados As Integer = 0
        For Each modulo As String In Modulos
            Dim filtro As String = "CODSISTEMAS = " & codSistemas & " AND DESMODULO"
            If sentfuncion.Validar_Tabla("CODMODULO", "MODULOS", "USUARIO = " & UsuCodigo & " AND " & filtro, modulo, CStr(EmpCodigo)) = 0 Then
                Dim codModulo As Long = sentfuncion.Validar_Tabla("CODMODULO", "MODULOS", filtro, modulo, CStr(EmpCodigo))
                If codModulo = 0 Then codModulo = sentfuncion.Maximo("CODMODULO", "MODULOS") + 1
                If sentfuncion.InsertarModulo(codModulo, codSistemas, modulo, UsuCodigo, EmpCodigo) Then agregados += 1
            End If
        Next
        Mensaje("Módulos verificados: " & agregados & " agregados")
    End Sub

#Region "Funciones de Funcion que las pantallas llaman sin prefijo"
    Public Function Descripcion_Tabla(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String, ByVal codigo_empresa As String) As String
        Return sentfuncion.Descripcion_Tabla(nombre_campo, nombre_tabla, campo_buscado, variable_ingresada, codigo_empresa)
    End Function

    Public Function Validar_Tabla(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String, ByVal codigo_empresa As String) As Long
        Return sentfuncion.Validar_Tabla(nombre_campo, nombre_tabla, campo_buscado, variable_ingresada, codigo_empresa)
    End Function

    Public Function Predeterminado(ByVal campo_Cod As String, ByVal campo_Num As String, ByVal campo_Des As String, ByVal nombre_tabla As String, ByVal valor_empresa As Long, Optional ByVal Nombre_Campo_Prioridad As String = "PRIORIDAD") As DataSet
        Return sentfuncion.Predeterminado(campo_Cod, campo_Num, campo_Des, nombre_tabla, valor_empresa, Nombre_Campo_Prioridad)
    End Function

    Public Function Moneda_Cotizacion(ByVal codigo_empresa As Long, ByVal codigo_moneda As Long, Optional ByVal fecha As String = "no hay") As DataSet
        Return sentfuncion.Moneda_Cotizacion(codigo_empresa, codigo_moneda, fecha)
    End Function

    Public Function DsRecorrerTabla(ByVal nombre_campo_devuelto As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_buscada As String, ByVal codigo_empresa As Long) As DataSet
        Return sentfuncion.DsRecorrerTabla(nombre_campo_devuelto, nombre_tabla, campo_buscado, variable_buscada, codigo_empresa)
    End Function

    Public Function NumeroaLetras(ByVal vnum As Decimal) As String
        Return Global.Funcion.Funcion.NumeroaLetras(vnum)
    End Function
#End Region

#Region "Informes"
    ''' <summary>The rows a report query gives for the session's company (the parameter @empresa), as the table the report reads.</summary>
    Public Function DatosInforme(ByVal nombre As String, ByVal sql As String) As DataTable
        Dim dt As New DataTable(nombre)
        Dim ser As New BD.ABD
        Dim cnn As SqlConnection = ser.Abrir()
        Try
            Using cmd As New SqlCommand(sql, cnn)
                cmd.Parameters.AddWithValue("@empresa", EmpCodigo)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        Finally
            ser.Cerrar(cnn)
        End Try
        Return dt
    End Function

    ''' <summary>Shows the report, given its data, in a report window.</summary>
    Public Sub MostrarInforme(ByVal informe As CrystalDecisions.CrystalReports.Engine.ReportDocument, ByVal ParamArray tablas() As DataTable)
        Dim datos As New DataSet("DsBalance")
        datos.Tables.AddRange(tablas)
        informe.SetDataSource(datos)
        Dim ver As New VerInformes
        ver.MyCrystalReportViewer1.ReportSource = informe
        ver.Show()
    End Sub

    ''' <summary>
    ''' Puts on every row of the report's table what the screen gives its heading: the report's
    ''' currency, its rate (as the screen shows it; empty or unreadable is 0) and the decimals.
    ''' </summary>
    Public Function Encabezado(ByVal tabla As DataTable, ByVal moneda As String, ByVal cotizacion As String, ByVal decimales As Integer) As DataTable
        Dim valor As Decimal
        Decimal.TryParse(cotizacion, Globalization.NumberStyles.Number, Globalization.CultureInfo.CurrentCulture, valor)
        tabla.Columns.Add("MONEDAINFORME", GetType(String))
        tabla.Columns.Add("COTIZACIONINFORME", GetType(Decimal))
        tabla.Columns.Add("DECIMALES", GetType(Integer))
        For Each fila As DataRow In tabla.Rows
            fila("MONEDAINFORME") = If(moneda, "").Trim
            fila("COTIZACIONINFORME") = valor
            fila("DECIMALES") = decimales
        Next
        Return tabla
    End Function
#End Region

End Module
