Imports System.Xml
Imports CrystalDecisions.CrystalReports.Engine

''' <summary>
''' The printing of a payment sheet's cheques, opened from PlanillaFormaPagoFinal ("Imprimir
''' Cheques"), which hands it its cheques (dtdebitos, the lines of its cheque tab) and the sheet
''' (codplanilla); with none handed, the sheet's saved cheques (DEBITOS, SentPlanilla1.CargarDebito).
''' Imprimir prints those within the range of numbers typed (either end may stay empty) through the
''' report, one per cheque with its amount in words, and marks the saved ones as printed
''' (SentDebitos.MarcaImpresion).
''' </summary>
Public Class RangoImpreCheque

    Public dtdebitos As DataTable
    Public codplanilla As Object
    Private cheques As DataTable
    Private sentDebitos As New SentDebitos.SentDebitos

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub RangoImpreCheque_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Configuraciones()
        CargarCheques()
    End Sub

    Private Sub Configuraciones()
        Dim archivo As New IO.FileInfo(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location) & "\ElriVo.xml")
        Dim documento As New XmlDocument
        documento.Load(archivo.FullName)
        For Each nodo As XmlNode In documento("configuration")("Usuario")
            If nodo.Name = "add" AndAlso nodo.Attributes.GetNamedItem("key").Value = Me.Name Then
                Me.WindowState = If(nodo.Attributes.GetNamedItem("value").Value = "1", FormWindowState.Maximized, FormWindowState.Normal)
            End If
        Next
    End Sub

    ''' <summary>The cheques handed, or else the sheet's saved ones, as the report prints them.</summary>
    Private Sub CargarCheques()
        cheques = New DataTable("Cheques")
        For Each columna As String In {"BANCO", "CUENTA", "NUMERO", "BENEFICIARIO", "VENCIMIENTO", "IMPORTE", "IMPORTELETRAS"}
            cheques.Columns.Add(columna, GetType(String))
        Next
        If dtdebitos IsNot Nothing AndAlso dtdebitos.Select().Length > 0 Then
            For Each fila As DataRow In dtdebitos.Select()
                Agregar(fila("Banco"), fila("Cuenta"), fila("Numero"), fila("Beneficiario"), fila("Vencimiento"), fila("ImporteCheque"))
            Next
        ElseIf Val(codplanilla) <> 0 Then
            For Each fila As DataRow In New SentPlanilla1.SentPlanilla1().CargarDebito(CLng(Val(codplanilla))).Rows
                Agregar(fila("BANCO"), fila("CUENTA"), fila("NROCHEQUE"), fila("BENEFICIARIO"), fila("FECHAVENCIMIENTO"), fila("IMPORTECHEQUE"))
            Next
        End If
        dgCheques.DataSource = cheques
    End Sub

    Private Sub Agregar(ByVal banco As Object, ByVal cuenta As Object, ByVal numero As Object, ByVal beneficiario As Object, ByVal vencimiento As Object, ByVal importe As Object)
        Dim monto As New TxtMoneda.TxtMoneda
        monto.TxtMonedaDecimales = CANDECIMALESIMPORTE
        monto.TextoSQL(importe)
        cheques.Rows.Add(banco.ToString.Trim, cuenta.ToString.Trim, CStr(Val(numero.ToString)), beneficiario.ToString.Trim, vencimiento.ToString, monto.Text,
                         NumeroaLetras(CDec(Val(monto.TxtMonedaBase))))
    End Sub

    Private Sub cmdImprimir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdImprimir.Click
        Dim desde As Decimal = If(TextBox1.Text.Trim = "", Decimal.MinValue, CDec(Val(TextBox1.Text)))
        Dim hasta As Decimal = If(TextBox2.Text.Trim = "", Decimal.MaxValue, CDec(Val(TextBox2.Text)))
        If hasta < desde Then
            Mensaje("El Hasta no puede ser menor al Desde", WinPopup1)
            TextBox2.Focus()
            Exit Sub
        End If
        Dim impresos As DataTable = cheques.Clone
        For Each fila As DataRow In cheques.Rows
            If CDec(fila("NUMERO")) >= desde AndAlso CDec(fila("NUMERO")) <= hasta Then impresos.ImportRow(fila)
        Next
        If impresos.Rows.Count = 0 Then
            Mensaje("No hay cheques en el rango", WinPopup1)
            TextBox1.Focus()
            Exit Sub
        End If
        Dim reporte As New ReportDocument
        reporte.SetDataSource(impresos)
        reporte.PrintOptions.PrinterName = nomImpresora
        reporte.PrintToPrinter(1, False, 0, 0)
        For Each fila As DataRow In impresos.Rows
            sentDebitos.MarcaImpresion(fila("CUENTA").ToString, fila("NUMERO").ToString, EmpCodigo)
        Next
        Mensaje("Se imprimieron " & impresos.Rows.Count & " cheques", WinPopup1)
    End Sub

    Private Sub cmdSalir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSalir.Click
        Close()
    End Sub

End Class
