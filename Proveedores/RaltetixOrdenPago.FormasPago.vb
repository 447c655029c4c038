' Builds and edits the payment-method lines of a payment order and sets how they are shown.
' MakeDatasetFormaPago reads the entry controls, works out two converted amounts, and either
' overwrites the line chosen for editing or appends a new numbered line to detFormaPago. It first
' attaches that table to myDataSet if it is not there yet. EstadoFP and LineaFP are shared state:
' EstadoFP = 2 with a 1-based LineaFP selects editing, and both are reset to 0 afterwards.
' MakeStyleFormaPago defines the grid layout, matched to the table by its name "detFormaPago".
' MoverLineaDeb frames any control with six line controls.
Imports Reportes
Imports System.Data.SqlClient
Imports Funcion
Imports TxtMoneda
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports LaMarvin.Windows.Forms.ColorPicker
Imports MetroFormCustomControls

Partial Public Class RaltetixOrdenPago
    Inherits MetroFramework.Forms.MetroForm

#Region "FormaPago"

    ''' <summary>
    ''' Fills one detFormaPago row from the entry controls. TxtMoneda25 must hold a non-zero number
    ''' because it is the divisor of the receipt amount.
    ''' </summary>
    Private Sub MakeDatasetFormaPago()

        TextBox6.Enabled = False

        TxtMoneda25.Enabled = False
        TxtMoneda26.Enabled = False

        ' An empty amount becomes 0, so the arithmetic below gets a number instead of failing to
        ' convert an empty string.
        If TxtMoneda4.Text.Length = 0 Then
            TxtMoneda4.Text = 0
        End If

        If TextBox6.Text.Length = 0 Then
            TextBox6.Text = 0
        End If

        ' Receipt amount is amount × TxtMoneda5 ÷ TxtMoneda25, rounded to cantdecimalRecibo
        ' places; e.g. 100 × 20 ÷ 40 = 50.
        Dim importeRecibo As Decimal = Math.Round(TxtMoneda4.Text * TxtMoneda5.Text / TxtMoneda25.Text, cantdecimalRecibo)

        ' The decimal count for the currency whose code sits in TextBox50.Tag is stored on the row
        ' as CantidadDecimales.
        Dim cantdecimal As Long = DecimalMoneda(TextBox50.Tag)

        ' Main-currency amount is amount × TxtMoneda5, rounded to candecimalMonedaPrincipal
        ' places; with the figures above, 100 × 20 = 2000.
        Dim ImporteMonedaPrincipal As Decimal = Math.Round(TxtMoneda4.Text * TxtMoneda5.Text, candecimalMonedaPrincipal)

        ' The table is attached only once, since adding a table that already belongs to the
        ' DataSet raises an exception.
        If myDataSet.Tables.Contains("detFormaPago") = False Then
            myDataSet.Tables.Add(detFormaPago)
        End If

        ' Edit mode: LineaFP is a 1-based line number, so the row index is LineaFP - 1. Text
        ' values go to the display columns and Tag values to the Cod columns.
        If EstadoFP = 2 Then
            'modificamos
            detFormaPago.Rows(LineaFP - 1)("TipoPago") = TextBox51.Text
            detFormaPago.Rows(LineaFP - 1)("CodTipoPago") = TextBox51.Tag
            detFormaPago.Rows(LineaFP - 1)("DesPago") = TextBox24.Text
            detFormaPago.Rows(LineaFP - 1)("Moneda") = TextBox50.Text
            detFormaPago.Rows(LineaFP - 1)("DesMoneda") = TextBox25.Text
            detFormaPago.Rows(LineaFP - 1)("CodMoneda") = TextBox50.Tag
            detFormaPago.Rows(LineaFP - 1)("Cotizacion1") = TxtMoneda5.Text
            detFormaPago.Rows(LineaFP - 1)("Cotizacion2") = TxtMoneda6.Text
            ' Importe keeps the entered text as is, while ImpRecibo and ImporteMonedaPrincipal
            ' hold the rounded computed values.
            detFormaPago.Rows(LineaFP - 1)("Importe") = TxtMoneda4.Text
            detFormaPago.Rows(LineaFP - 1)("ImpRecibo") = importeRecibo
            detFormaPago.Rows(LineaFP - 1)("CantidadDecimales") = cantdecimal
            detFormaPago.Rows(LineaFP - 1)("ImporteMonedaPrincipal") = ImporteMonedaPrincipal
            detFormaPago.Rows(LineaFP - 1)("DecimalMonedaPrincipal") = candecimalMonedaPrincipal
            detFormaPago.Rows(LineaFP - 1)("NumBanco") = TextBox7.Text
            detFormaPago.Rows(LineaFP - 1)("DesBanco") = TextBox8.Text
            detFormaPago.Rows(LineaFP - 1)("NumeroCheque") = TextBox11.Text
            detFormaPago.Rows(LineaFP - 1)("CodBanco") = TextBox7.Tag
            detFormaPago.Rows(LineaFP - 1)("Vencimiento") = TextBox13.Text
            detFormaPago.Rows(LineaFP - 1)("Beneficiario") = TextBox14.Text
            detFormaPago.Rows(LineaFP - 1)("CodCaja") = TextBox15.Tag
            detFormaPago.Rows(LineaFP - 1)("NumCaja") = TextBox15.Text
            detFormaPago.Rows(LineaFP - 1)("Codconcepto") = TextBox16.Tag
            detFormaPago.Rows(LineaFP - 1)("Numconcepto") = TextBox16.Text
            detFormaPago.Rows(LineaFP - 1)("Desconcepto") = TextBox22.Text

            ' Clearing both flags makes the next call append a new line unless edit mode is set
            ' again.
            LineaFP = 0
            EstadoFP = 0
        Else
            ' Rows.Add appends at the end, so the new row sits at index Lin - 1. Lin, the next
            ' consecutive line number, is also written into the row.
            Dim Lin As Integer = detFormaPago.Rows.Count + 1

            Dim dFilaFormaPago As DataRow = detFormaPago.NewRow
            dFilaFormaPago("Lin") = Lin
            ' The row is added empty and then filled through its index; dFilaFormaPago and
            ' Rows(Lin - 1) are the same row.
            detFormaPago.Rows.Add(dFilaFormaPago)

            detFormaPago.Rows(Lin - 1)("TipoPago") = TextBox51.Text
            detFormaPago.Rows(Lin - 1)("CodTipoPago") = TextBox51.Tag
            detFormaPago.Rows(Lin - 1)("DesPago") = TextBox24.Text
            detFormaPago.Rows(Lin - 1)("Moneda") = TextBox50.Text
            detFormaPago.Rows(Lin - 1)("DesMoneda") = TextBox25.Text
            detFormaPago.Rows(Lin - 1)("CodMoneda") = TextBox50.Tag
            detFormaPago.Rows(Lin - 1)("Cotizacion1") = TxtMoneda5.Text
            detFormaPago.Rows(Lin - 1)("Cotizacion2") = TxtMoneda6.Text
            detFormaPago.Rows(Lin - 1)("Importe") = TxtMoneda4.Text
            detFormaPago.Rows(Lin - 1)("ImpRecibo") = importeRecibo
            detFormaPago.Rows(Lin - 1)("CantidadDecimales") = cantdecimal
            detFormaPago.Rows(Lin - 1)("ImporteMonedaPrincipal") = ImporteMonedaPrincipal
            detFormaPago.Rows(Lin - 1)("DecimalMonedaPrincipal") = candecimalMonedaPrincipal
            detFormaPago.Rows(Lin - 1)("NumBanco") = TextBox7.Text
            detFormaPago.Rows(Lin - 1)("DesBanco") = TextBox8.Text
            detFormaPago.Rows(Lin - 1)("NumeroCheque") = TextBox11.Text
            detFormaPago.Rows(Lin - 1)("CodBanco") = TextBox7.Tag
            detFormaPago.Rows(Lin - 1)("Vencimiento") = TextBox13.Text
            detFormaPago.Rows(Lin - 1)("Beneficiario") = TextBox14.Text
            detFormaPago.Rows(Lin - 1)("CodCaja") = TextBox15.Tag
            detFormaPago.Rows(Lin - 1)("NumCaja") = TextBox15.Text
            detFormaPago.Rows(Lin - 1)("Codconcepto") = TextBox16.Tag
            detFormaPago.Rows(Lin - 1)("Numconcepto") = TextBox16.Text
            detFormaPago.Rows(Lin - 1)("Desconcepto") = TextBox22.Text
        End If
    End Sub

    ''' <summary>
    ''' The grid shows only the columns listed here, in this order. Columns such as CodTipoPago,
    ''' ImpRecibo or CodBanco stay in the table but are hidden.
    ''' </summary>
    Private Sub MakeStyleFormaPago()
        Dim dts As New DataGridTableStyle
        dts.MappingName = "detFormaPago"
        dts.AlternatingBackColor = Color.LightGray

        Dim dcs As DataGridTextBoxColumn
        dcs = New DataGridTextBoxColumn
        dcs.MappingName = "Lin"
        dcs.HeaderText = "Lin"
        dcs.Width = 20

        dts.GridColumnStyles.Add(dcs)

        dcs = New DataGridTextBoxColumn
        dcs.MappingName = "TipoPago"
        dcs.HeaderText = "F.C."
        dcs.Width = 60

        dts.GridColumnStyles.Add(dcs)

        dcs = New DataGridTextBoxColumn
        dcs.MappingName = "DesPago"
        dcs.HeaderText = "Forma de Pago"
        dcs.Width = 90

        dts.GridColumnStyles.Add(dcs)

        dcs = New DataGridTextBoxColumn
        dcs.MappingName = "Moneda"
        dcs.HeaderText = "Moneda"
        dcs.Width = 90

        dts.GridColumnStyles.Add(dcs)

        ' No HeaderText is set, so this column's header is blank.
        dcs = New DataGridTextBoxColumn
        dcs.MappingName = "DesMoneda"
        dcs.Width = 90

        dts.GridColumnStyles.Add(dcs)

        dcs = New DataGridTextBoxColumn
        dcs.MappingName = "Cotizacion1"
        dcs.HeaderText = "Cotizacion 1"
        dcs.Width = 90

        dts.GridColumnStyles.Add(dcs)

        dcs = New DataGridTextBoxColumn
        dcs.MappingName = "Cotizacion2"
        dcs.HeaderText = "Cotizacion 2"
        dcs.Width = 90

        dts.GridColumnStyles.Add(dcs)

        dcs = New DataGridTextBoxColumn
        dcs.MappingName = "Importe"
        dcs.HeaderText = "Importe"
        dcs.Width = 90

        dts.GridColumnStyles.Add(dcs)

        dcs = New DataGridTextBoxColumn
        dcs.MappingName = "NumBanco"
        dcs.HeaderText = "Banco"
        dcs.Width = 90

        dts.GridColumnStyles.Add(dcs)

        dcs = New DataGridTextBoxColumn
        dcs.MappingName = "DesBanco"
        dcs.HeaderText = "Descripcion"
        dcs.Width = 90

        dts.GridColumnStyles.Add(dcs)

        dcs = New DataGridTextBoxColumn
        dcs.MappingName = "NumeroCheque"
        dcs.HeaderText = "Numero de Cheque"
        dcs.Width = 90

        dts.GridColumnStyles.Add(dcs)

        dcs = New DataGridTextBoxColumn
        dcs.MappingName = "Vencimiento"
        dcs.HeaderText = "Vencimiento"
        dcs.Width = 90

        dts.GridColumnStyles.Add(dcs)

        dcs = New DataGridTextBoxColumn
        dcs.MappingName = "Beneficiario"
        dcs.HeaderText = "Beneficiario"
        dcs.Width = 90

        dts.GridColumnStyles.Add(dcs)

        dcs = New DataGridTextBoxColumn
        dcs.MappingName = "NumCaja"
        dcs.HeaderText = "Caja"
        dcs.Width = 50

        dts.GridColumnStyles.Add(dcs)

        dcs = New DataGridTextBoxColumn
        dcs.MappingName = "NumConcepto"
        dcs.HeaderText = "Concepto"
        dcs.Width = 60

        dts.GridColumnStyles.Add(dcs)

        dcs = New DataGridTextBoxColumn
        dcs.MappingName = "DesConcepto"
        dcs.HeaderText = ""
        dcs.Width = 180

        dts.GridColumnStyles.Add(dcs)
        dts.SelectionBackColor = Color.PaleGreen
        ' The grid is read-only, so lines change only through the entry controls and
        ' MakeDatasetFormaPago.
        dgformas.ReadOnly = True
        ' Existing styles are cleared first because a second style with the same MappingName would
        ' make the Add call below throw.
        dgformas.TableStyles.Clear()
        dgformas.TableStyles.Add(dts)
    End Sub

    ''' <summary>
    ''' Frames control a with six line controls, and Mostrar shows or hides them. a is an Object, so
    ''' Location, Width and Height are resolved at run time and any control passed must expose them.
    ''' </summary>
    Public Sub MoverLineaDeb(a As Object, Mostrar As Boolean)
        ' Brought to front so the lines are drawn over the control they surround.
        linea11.BringToFront()
        Linea12.BringToFront()
        linea13.BringToFront()
        linea14.BringToFront()
        linea15.BringToFront()
        linea16.BringToFront()

        linea11.Visible = Mostrar
        Linea12.Visible = Mostrar
        linea13.Visible = Mostrar
        linea14.Visible = Mostrar
        linea15.Visible = Mostrar
        linea16.Visible = Mostrar

        ' For a at (100,50) with width 80, linea11 runs down the left edge at x 98 from y 25 to
        ' 70, and Linea12 runs along the bottom at y 69.
        linea11.SetBounds(a.Location.X - 2, a.Location.Y - 25, 3, 45)
        Linea12.SetBounds(a.Location.X - 2, a.Location.Y + 19, a.Width + 4, 3)
        ' linea13 is the right edge at x 179. linea14 and linea15 form a step at x 162–179 that
        ' joins the top line, linea16, which runs from x 98 to 162 at y 25.
        linea13.SetBounds(a.Location.X + a.Width - 1, a.Location.Y - 2, 3, a.Height + 2)
        linea14.SetBounds(a.Location.X + a.Width - 16, a.Location.Y - 2, 15, 3)
        linea15.SetBounds(a.Location.X + a.Width - 18, a.Location.Y - 25, 3, 25)
        linea16.SetBounds(a.Location.X - 2, a.Location.Y - 25, a.Width - 16, 3)
    End Sub

#End Region

End Class
