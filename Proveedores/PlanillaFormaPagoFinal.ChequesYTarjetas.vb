Imports System.Data.SqlClient
Partial Public Class PlanillaFormaPagoFinal
    Inherits System.Windows.Forms.Form

#Region " Cheques "
    ''' <summary>
    ''' Fields are checked in screen order. The first empty one switches to TabPage3, shows the
    ''' message, sets aceptar to False and focuses that box, so only one problem is reported per
    ''' attempt.
    ''' </summary>
    Private Sub AgregarCheque()

        If TextBox30.Text.Trim() = "" Then
            TabControl1.SelectedTab = TabPage3
            Mensaje("Ingrese un Banco", WinPopup1)
            aceptar = False
            TextBox30.Focus()
            Exit Sub
        End If
        If TextBox29.Text.Trim() = "" Then
            TabControl1.SelectedTab = TabPage3
            Mensaje("Ingrese una Cuenta", WinPopup1)
            aceptar = False
            TextBox29.Focus()
            Exit Sub
        End If
        If TextBox3.Text.Trim() = "" Then
            TabControl1.SelectedTab = TabPage3
            Mensaje("Ingrese un Tipo de Débito", WinPopup1)
            aceptar = False
            TextBox3.Focus()
            Exit Sub
        End If
        If TextBox4.Text.Trim() = "" Then
            TabControl1.SelectedTab = TabPage3
            Mensaje("Ingrese un Tipo de Cheque", WinPopup1)
            aceptar = False
            TextBox4.Focus()
            Exit Sub
        End If
        If TextBox27.Text.Trim() = "" Then
            TabControl1.SelectedTab = TabPage3
            Mensaje("Ingrese un Numero", WinPopup1)
            aceptar = False
            TextBox27.Focus()
            Exit Sub
        End If
        If TextBox26.Text.Trim() = "" Then
            TabControl1.SelectedTab = TabPage3
            Mensaje("Ingrese un Beneficiario", WinPopup1)
            aceptar = False
            TextBox26.Focus()
            Exit Sub
        End If
        If TextBox28.Text.Trim() = "" Then
            TabControl1.SelectedTab = TabPage3
            Mensaje("Ingrese un Vencimiento", WinPopup1)
            aceptar = False
            TextBox28.Focus()
            Exit Sub
        End If

        ' Obtener Variables
        codBanco = TextBox30.Tag
        Banco = Label67.Text.Trim()
        CodTipoDebito = TextBox3.Tag
        NumTipoDebito = TextBox3.Text
        DesTipoDebito = Label5.Text
        CodTipoCheque = TextBox4.Tag
        NumTipoCheque = TextBox4.Text
        DesTipoCheque = Label7.Text
        Cuenta = TextBox29.Text.Trim
        Cheque = TextBox27.Text.Trim()
        CodigoDebito = TextBox27.Tag   'Aqui va el debito
        Dim i As Integer
        For i = 0 To dtCheque.Rows.Count - 1
            If modificarCheque = True Then
                ' Here lineaPago is a row index into detFormaPago, and that row's LIN is matched
                ' against Linea. Skipping the row being edited keeps an unchanged bank and number
                ' from being reported as a duplicate of itself.
                If detFormaPago.Rows(lineaPago)("LIN") <> dtCheque.Rows(i)("Linea") Then
                    'Chequeamos que el cobro ya no se halla ingresado
                    If codBanco = dtCheque.Rows(i)("CodBanco") Then
                        If Cheque = dtCheque.Rows(i)("Numero") Then
                            TabControl1.SelectedTab = TabPage3
                            Mensaje("Ya ha ingresado este Cheque", WinPopup1)
                            aceptar = False
                            TextBox27.Focus()
                            Exit Sub
                        End If
                    End If
                End If
            Else
                ' A new cheque is a duplicate only when both the bank code and the number match an
                ' existing row; the same number at another bank is accepted.
                If codBanco = dtCheque.Rows(i)("CodBanco") Then
                    If Cheque = dtCheque.Rows(i)("Numero") Then
                        TabControl1.SelectedTab = TabPage3
                        Mensaje("Ya ha ingresado este Cheque", WinPopup1)
                        aceptar = False
                        TextBox27.Focus()
                        Exit Sub
                    End If
                End If
            End If
        Next

        Beneficiario = TextBox26.Text.Trim()
        Fecha = TextBox28.Text.Trim()
        CodTipoDebito = TextBox3.Tag
        NumTipoDebito = TextBox3.Text
        DesTipoDebito = Label5.Text
        CodTipoCheque = TextBox4.Tag
        NumTipoCheque = TextBox4.Text
        DesTipoCheque = Label7.Text
        ' LimpiarCheque resets the Tags of TextBox3, TextBox4 and TextBox27 to 0, so it must stay
        ' after every read of the form. MakeDatasetCheque works only from the fields filled above,
        ' never from the controls.
        LimpiarCheque()

        MakeDatasetCheque()

        MakeStyleCheque()

        MostrarDataGridFormaPago()

    End Sub
    ''' <summary>
    ''' Codes go back to 0 rather than keeping the last selection, so a value read from a Tag after
    ''' clearing is 0. Label50 is cleared along with its text, and its Tag is set to "0".
    ''' </summary>
    Public Sub LimpiarCheque()
        TextBox30.Text = ""
        TextBox27.Text = ""
        TextBox26.Text = ""
        TextBox28.Text = ""
        TextBox29.Text = ""
        TextBox3.Tag = 0
        TextBox3.Text = ""
        TextBox4.Tag = 0
        TextBox4.Text = ""
        Label50.Text = ""
        Label50.Tag = "0"
        TextBox27.Tag = 0
        Label67.Text = ""
        Label5.Text = ""
        Label7.Text = ""

        TextBox3.Text = ""
        TextBox3.Tag = 0
        TextBox4.Text = ""
        TextBox4.Tag = 0
        Label5.Text = ""
        Label7.Text = ""
    End Sub
    Public Sub LimpiarTarjeta()
        TextBox32.Text = ""
        TextBox31.Text = ""
        Label68.Text = ""
    End Sub
    Public Sub LimpiarNotaCredito()
        TextBox33.Text = ""
    End Sub
    Private Sub CargarCheque(ByVal detChequesDatos As Data.DataTable)

        Dim detChequesTemp As Data.DataTable = detChequesDatos
        ' Clearing first makes a reload replace the cheque rows instead of appending to them.
        dtCheque.Rows.Clear()
        Dim i As Integer

        Try
            For i = 0 To detChequesTemp.Rows.Count - 1

                ' Each row is appended through the add branch of MakeDatasetCheque with Linea
                ' taken from LINEA. That needs modificarCheque to be False while loading;
                ' otherwise the update branch runs and treats lineaPago as a detFormaPago index.
                lineaPago = detChequesTemp.Rows(i)("LINEA")		'esta es la forma en que se encuentra la linea en el grid
                codBanco = detChequesTemp.Rows(i)("CODBANCO")	'esta es la forma en que se encuentra el banco
                Banco = detChequesTemp.Rows(i)("BANCO")
                Cuenta = detChequesTemp.Rows(i)("CUENTA")
                Cheque = detChequesTemp.Rows(i)("NUMERO")	'esta es la forma en que se encuentra el numero de cheque

                CodTipoDebito = detChequesTemp.Rows(i)("CODTIPODEBITO")
                NumTipoDebito = detChequesTemp.Rows(i)("NUMTIPODEBITO")
                DesTipoDebito = detChequesTemp.Rows(i)("DESTIPODEBITO")
                CodTipoCheque = detChequesTemp.Rows(i)("CODTIPOCHEQUE")
                NumTipoCheque = detChequesTemp.Rows(i)("NUMTIPOCHEQUE")
                DesTipoCheque = detChequesTemp.Rows(i)("DESTIPOCHEQUE")

                Beneficiario = detChequesTemp.Rows(i)("BENEFICIARIO")
                Fecha = detChequesTemp.Rows(i)("VENCIMIENTO")
                CodigoDebito = detChequesTemp.Rows(i)("CODDEBITO")
                MakeDatasetCheque()

            Next

        Catch ex As Exception
            ' On any failure, such as a repeated LINEA or a missing column, the loop stops. The
            ' Finally block still restyles and refreshes the grid, so the rows loaded before the
            ' error are shown.
            MsgBox(ex.ToString)
        Finally
            MakeStyleCheque()

            MostrarDataGridFormaPago()

        End Try
    End Sub
    ''' <summary>
    ''' Linea is the primary key that Rows.Find relies on. The table name must stay equal to the
    ''' MappingName in MakeStyleCheque, or the grid style is not applied.
    ''' </summary>
    Private Sub MakeTableCheque()
        ' crear una nueva tabla
        dtCheque = New Data.DataTable("dtCheque")

        dtCheque.Clear()

        Dim ArrayDataColumn(1) As Data.DataColumn
        Dim ColumnaLinea As Data.DataColumn = New Data.DataColumn("Linea", GetType(System.Int32))
        Dim ColumnaCodBanco As Data.DataColumn = New Data.DataColumn("CodBanco", GetType(System.Int32))
        Dim ColumnaBanco As Data.DataColumn = New Data.DataColumn("Banco", GetType(System.String))
        Dim ColumnaCuenta As Data.DataColumn = New Data.DataColumn("Cuenta", GetType(System.String))
        Dim ColumnaCodTipoDebito As Data.DataColumn = New Data.DataColumn("CodTipoDebito", GetType(System.Int32))
        Dim ColumnaNumTipoDebito As Data.DataColumn = New Data.DataColumn("NumTipoDebito", GetType(System.String))
        Dim ColumnaDesTipoDebito As Data.DataColumn = New Data.DataColumn("DesTipoDebito", GetType(System.String))
        Dim ColumnaCodTipoCheque As Data.DataColumn = New Data.DataColumn("CodTipoCheque", GetType(System.Int32))
        Dim ColumnaNumTipoCheque As Data.DataColumn = New Data.DataColumn("NumTipoCheque", GetType(System.String))
        Dim ColumnaDesTipoCheque As Data.DataColumn = New Data.DataColumn("DesTipoCheque", GetType(System.String))
        Dim ColumnaNumero As Data.DataColumn = New Data.DataColumn("Numero", GetType(System.String))
        Dim ColumnaBeneficiario As Data.DataColumn = New Data.DataColumn("Beneficiario", GetType(System.String))
        Dim ColumnaVencimiento As Data.DataColumn = New Data.DataColumn("Vencimiento", GetType(System.String))

        Dim ColumnaCodDebito As Data.DataColumn = New Data.DataColumn("CodDebito", GetType(System.Int32))
        Dim ColumnaFecha As Data.DataColumn = New Data.DataColumn("Fecha", GetType(System.String))
        Dim ColumnaProveedor As Data.DataColumn = New Data.DataColumn("codProveedor", GetType(System.Int32))

        Dim ColumnaDebitado As Data.DataColumn = New Data.DataColumn("Debitado", GetType(System.Int32))
        Dim ColumnaImporteCheque As Data.DataColumn = New Data.DataColumn("ImporteCheque", GetType(System.Decimal))

        dtCheque.Columns.Add(ColumnaLinea)
        ArrayDataColumn(0) = ColumnaLinea
        dtCheque.PrimaryKey = ArrayDataColumn
        dtCheque.Columns.Add(ColumnaCodBanco)
        dtCheque.Columns.Add(ColumnaBanco)
        dtCheque.Columns.Add(ColumnaCodTipoDebito)
        dtCheque.Columns.Add(ColumnaNumTipoDebito)
        dtCheque.Columns.Add(ColumnaDesTipoDebito)
        dtCheque.Columns.Add(ColumnaCodTipoCheque)
        dtCheque.Columns.Add(ColumnaNumTipoCheque)
        dtCheque.Columns.Add(ColumnaDesTipoCheque)
        dtCheque.Columns.Add(ColumnaCuenta)
        dtCheque.Columns.Add(ColumnaNumero)
        dtCheque.Columns.Add(ColumnaBeneficiario)
        dtCheque.Columns.Add(ColumnaVencimiento)
        dtCheque.Columns.Add(ColumnaCodDebito)
        dtCheque.Columns.Add(ColumnaFecha)
        dtCheque.Columns.Add(ColumnaProveedor)
        dtCheque.Columns.Add(ColumnaImporteCheque)
        dtCheque.Columns.Add(ColumnaDebitado)

    End Sub
    Private Sub MakeDatasetCheque()
        If modificarCheque = True Then
            Dim i As Integer
            Dim debitado As Integer
            debitado = 0
            For i = 0 To dtCheque.Rows.Count - 1

                If detFormaPago.Rows(lineaPago)("LIN") = dtCheque.Rows(i)("Linea") Then
                    ' tomando los datos

                    dtCheque.Rows(i)("CodBanco") = codBanco
                    dtCheque.Rows(i)("Banco") = Banco
                    dtCheque.Rows(i)("Cuenta") = Cuenta
                    dtCheque.Rows(i)("CodTipoDebito") = CodTipoDebito
                    dtCheque.Rows(i)("NumTipoDebito") = NumTipoDebito
                    dtCheque.Rows(i)("DesTipoDebito") = DesTipoDebito
                    dtCheque.Rows(i)("CodTipoCheque") = CodTipoCheque
                    dtCheque.Rows(i)("NumTipoCheque") = NumTipoCheque
                    dtCheque.Rows(i)("DesTipoCheque") = DesTipoCheque
                    dtCheque.Rows(i)("Numero") = Cheque
                    dtCheque.Rows(i)("Beneficiario") = Beneficiario
                    dtCheque.Rows(i)("Vencimiento") = Fecha

                    dtCheque.Rows(i)("CodDebito") = CodigoDebito   'aqui el dato
                    ' Fecha keeps the txtFecha2 text at the time of saving, separate from the due
                    ' date in Vencimiento.
                    dtCheque.Rows(i)("Fecha") = txtFecha2.FechaCadena 'Aqui la fecha 
                    ' The cheque pays the line: its supplier and amount.
                    dtCheque.Rows(i)("codProveedor") = CodProveedor
                    dtCheque.Rows(i)("ImporteCheque") = CDec(TxtImporteFormaPago.Text)
                    ' Debitado is 1 only when txtFecha2 is strictly earlier than the due date.
                    ' With a due date one day after txtFecha2 it is 1; on the due date or later it
                    ' is 0. CDate parses both strings with the current culture and throws if
                    ' either is not a date, and TextBox28 is only checked for being non-empty.
                    If CDate(txtFecha2.FechaCadena) < CDate(Fecha) Then              'Si la fecha es menor a su vencimiento
                        debitado = 1
                    End If
                    dtCheque.Rows(i)("Debitado") = debitado         'Debitado 1-> SI 0->NO

                    Exit For
                End If

            Next


        Else

            Dim addRow As DataRow  ' se crea un registro que ser agregado
            Dim cantRows As Integer

            Dim debitado As Integer
            ' Rows.Add appends at the end, so index cantRows - 1 is the new row. With 2 rows,
            ' cantRows is 3 and the new row is Rows(2).
            cantRows = dtCheque.Rows.Count + 1
            debitado = 0

            addRow = dtCheque.NewRow()
            ' Linea is set before Rows.Add because it is the primary key. A Linea already in the
            ' table makes Add throw a ConstraintException.
            addRow.Item("Linea") = lineaPago
            dtCheque.Rows.Add(addRow)       'Agrega una nueva fila  para luego ingresar los datos


            dtCheque.Rows(cantRows - 1)("Linea") = lineaPago
            dtCheque.Rows(cantRows - 1)("CodBanco") = codBanco
            dtCheque.Rows(cantRows - 1)("Banco") = Banco
            dtCheque.Rows(cantRows - 1)("Cuenta") = Cuenta
            dtCheque.Rows(cantRows - 1)("CodTipoDebito") = CodTipoDebito
            dtCheque.Rows(cantRows - 1)("NumTipoDebito") = NumTipoDebito
            dtCheque.Rows(cantRows - 1)("DesTipoDebito") = DesTipoDebito
            dtCheque.Rows(cantRows - 1)("CodTipoCheque") = CodTipoCheque
            dtCheque.Rows(cantRows - 1)("NumTipoCheque") = NumTipoCheque
            dtCheque.Rows(cantRows - 1)("DesTipoCheque") = DesTipoCheque
            dtCheque.Rows(cantRows - 1)("Numero") = Cheque
            dtCheque.Rows(cantRows - 1)("Beneficiario") = Beneficiario
            dtCheque.Rows(cantRows - 1)("Vencimiento") = Fecha
            dtCheque.Rows(cantRows - 1)("CodDebito") = CodigoDebito
            dtCheque.Rows(cantRows - 1)("Fecha") = txtFecha2.FechaCadena
            dtCheque.Rows(cantRows - 1)("codProveedor") = CodProveedor
            dtCheque.Rows(cantRows - 1)("ImporteCheque") = CDec(TxtImporteFormaPago.Text)

            If CDate(txtFecha2.FechaCadena) < CDate(Fecha) Then              'Si la fecha es menor a su vencimiento
                debitado = 1

            End If
            dtCheque.Rows(cantRows - 1)("Debitado") = debitado

        End If

    End Sub
    ''' <summary>
    ''' A new style is built on each call. The old one is cleared first because a DataGrid does not
    ''' accept two table styles with the same MappingName.
    ''' </summary>
    Private Sub MakeStyleCheque()
        Dim ts1 As New DataGridTableStyle

        '----standar para a gravacino

        ' asigna esta propiedad al nombre del data table
        ts1.MappingName = "dtCheque"

        ' esta propiedad es para asignar el color de fondo de la grilla
        ts1.AlternatingBackColor = Color.LightGray
        'para cada una de las columnas del datagrid se asocia 
        'una propiedad "DataGridTextBoxColumn" el cual tiene como objetivo darle formato
        'al table style al datagrid y director en el cual se encuentra
        ' ahora debemos crear la varible para cada una de las columnas

        Dim StCol As DataGridTextBoxColumn
        '****************************************************************
        ' de forma manual, aqui debemos especificar las columnas existentes en la tabla
        ' que se desean mostrar
        StCol = New DataGridTextBoxColumn
        ' asignamos la columna de la tabla que se va a mostrar
        StCol.MappingName = "Linea"
        ' asignanos el titulo que tendra la columna
        StCol.HeaderText = "Linea"
        ' con esta instruccion "StCol.Width" se toma el ancho y se configura
        StCol.Width = 0
        ' esta instruccion es para que agregue al objeto datagriddatablestyle
        ts1.GridColumnStyles.Add(StCol)
        '----
        '----
        StCol = New DataGridTextBoxColumn
        ' Linea above stays in the style with width 0 so it is not visible. Only the columns
        ' listed in the style are shown, so the codes, Fecha and Debitado stay hidden.
        StCol.MappingName = "Banco"
        StCol.HeaderText = "Banco"
        StCol.Width = 100
        ts1.GridColumnStyles.Add(StCol)
        '----
        StCol = New DataGridTextBoxColumn
        StCol.MappingName = "Cuenta"
        StCol.HeaderText = "Cuenta"
        StCol.Width = 100
        ts1.GridColumnStyles.Add(StCol)
        '----
        StCol = New DataGridTextBoxColumn
        StCol.MappingName = "DesTipoDebito"
        StCol.HeaderText = "Débito"
        StCol.Width = 100
        ts1.GridColumnStyles.Add(StCol)
        '----
        StCol = New DataGridTextBoxColumn
        StCol.MappingName = "DesTipoCheque"
        StCol.HeaderText = "Tipo Cheque"
        StCol.Width = 100
        ts1.GridColumnStyles.Add(StCol)
        '----
        StCol = New DataGridTextBoxColumn
        StCol.MappingName = "Numero"
        StCol.HeaderText = "Numero"
        StCol.Width = 100
        ts1.GridColumnStyles.Add(StCol)
        '----
        StCol = New DataGridTextBoxColumn
        StCol.MappingName = "Beneficiario"
        StCol.HeaderText = "Beneficiario"
        StCol.Width = 100
        ts1.GridColumnStyles.Add(StCol)
        '----
        StCol = New DataGridTextBoxColumn
        StCol.MappingName = "Vencimiento"
        StCol.HeaderText = "Vencimiento"
        StCol.Width = 80
        ts1.GridColumnStyles.Add(StCol)
        '----



        '----cambia el color de la seleccion rapida
        ts1.SelectionBackColor = Color.PaleGreen
        ' The grid is read-only, so changes go through the form fields and AgregarCheque, which
        ' applies the duplicate check.
        dgCheque.ReadOnly = True
        dgCheque.TableStyles.Clear()
        dgCheque.TableStyles.Add(ts1)


    End Sub
    ''' <summary>
    ''' Removes the cheque whose Linea equals the LIN of the selected detFormaPago row; when no row
    ''' matches, nothing changes.
    ''' </summary>
    Private Sub EliminaCheque()

        Dim lin As Integer

        lin = detFormaPago.Rows(lineaPago)("LIN")
        ' ahora chequeamos si la linea existe
        Dim h As Integer
        For h = 0 To dtCheque.Rows.Count - 1
            If dtCheque.Rows(h)("Linea") = lin Then
                ' finalmente la elimina
                dtCheque.Rows(h).Delete()
                ' Linea is unique, so at most one row matches. Leaving the loop also avoids using
                ' indexes after Delete, which can remove the row from Rows.
                Exit For
            End If
        Next
        ' Resetting the mode makes the next AgregarCheque add a new row instead of updating one.
        modificarCheque = False
    End Sub
    Private Sub SeleccionaCheque()

        'se localiza el objeto
        Dim dr As Data.DataRow
        ' Rows.Find looks up the Linea primary key. When no cheque has that line it returns
        ' Nothing, and the next line throws.
        dr = dtCheque.Rows.Find(detFormaPago.Rows(lineaPago)("LIN"))

        TextBox30.Tag = dr("CodBanco")  'Codigo del banco
        ' The box shows the bank number looked up from the stored code, while Label67 gets the
        ' description stored in the row.
        TextBox30.Text = Principal.sentfuncion.Descripcion_Tabla("NUMBANCO", "BANCO", "CODBANCO", TextBox30.Tag, Principal.EmpCodigo)

        Label67.Text = dr("Banco") 'DESCRIPCION BANCO

        TextBox29.Text = dr("Cuenta")
        'Asignamos al label50 el nombre de la cuenta para luego acceder al cargar
        'Exigimos que el label50 sea diferente de ""

        Label50.Text = Principal.sentfuncion.Descripcion_Tabla("DESCRIPCION", "CUENTABANCARIA", "NUMCUENTA = '" + TextBox29.Text.Trim().Replace("'", "''") + "' AND CODBANCO", TextBox30.Tag, Principal.EmpCodigo)
        TextBox27.Text = dr("Numero")
        TextBox26.Text = dr("Beneficiario")
        TextBox28.Text = dr("Vencimiento")
        TextBox3.Tag = dr("CodTipoDebito")
        TextBox3.Text = dr("NumTipoDebito")
        Label5.Text = dr("DesTipoDebito")
        TextBox4.Tag = dr("CodTipoCheque")
        TextBox4.Text = dr("NumTipoCheque")
        Label7.Text = dr("DesTipoCheque")
    End Sub
#End Region

#Region " Tarjetas "
    Private Sub CargarTarjeta(ByVal detTarjetaDatos As Object)

        ' This conversion is outside the Try, so an argument that is not a DataTable throws to the
        ' caller instead of reaching the message box.
        Dim detTarjetasTemp As Data.DataTable = detTarjetaDatos
        dtTarjeta.Rows.Clear()
        Dim i As Integer


        Try
            For i = 0 To detTarjetasTemp.Rows.Count - 1

                lineaPago = detTarjetasTemp.Rows(i)("LINEA")		'esta es la forma en que se encuentra la linea en el grid
                CodTarjeta = detTarjetasTemp.Rows(i)("CODTARJETA")	'esta es la forma en que se encuentra el codigo de la tarjeta
                TipoTarjeta = detTarjetasTemp.Rows(i)("TIPOTARJETA")	'esta es la forma en que se encuentra la descripcion de la tarjetaDebito
                Tarjeta = detTarjetasTemp.Rows(i)("NUMERO")			'aqui se carga ahora la tarjeta de debito
                MakeDatasetTarjeta()	'grabando la informacion en el data table y data set 
            Next

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            MakeStyleTarjeta()	'creando el estilo de la tabla para poder ver los datos en el grid
            MostrarDataGridFormaPago()	'carga el datagrid con la informacion de la forma de pago
        End Try
    End Sub
    ''' <summary>
    ''' The table name must match the MappingName in MakeStyleTarjeta, and Linea is the key used by
    ''' Rows.Find.
    ''' </summary>
    Private Sub MakeTableTarjeta()
        ' crear una nueva tabla
        dtTarjeta = New Data.DataTable("dtTarjeta")

        dtTarjeta.Clear()

        Dim ArrayDataColumn(1) As Data.DataColumn
        Dim ColumnaLinea As Data.DataColumn = New Data.DataColumn("Linea", GetType(System.Int32))
        Dim ColumnaCodTarjeta As Data.DataColumn = New Data.DataColumn("CodTarjeta", GetType(System.Int32))
        Dim ColumnaTipoTarjeta As Data.DataColumn = New Data.DataColumn("TipoTarjeta", GetType(System.String))
        Dim ColumnaNumero As Data.DataColumn = New Data.DataColumn("Numero", GetType(System.String))
        dtTarjeta.Columns.Add(ColumnaLinea)
        ArrayDataColumn(0) = ColumnaLinea
        dtTarjeta.PrimaryKey = ArrayDataColumn
        dtTarjeta.Columns.Add(ColumnaCodTarjeta)
        dtTarjeta.Columns.Add(ColumnaTipoTarjeta)
        dtTarjeta.Columns.Add(ColumnaNumero)
    End Sub
    Private Sub MakeDatasetTarjeta()
        If modificarTarjeta = True Then
            Dim i As Integer
            For i = 0 To dtTarjeta.Rows.Count - 1
                If detFormaPago.Rows(lineaPago)("LIN") = dtTarjeta.Rows(i)("Linea") Then
                    ' tomando los datos
                    dtTarjeta.Rows(i)("CodTarjeta") = CodTarjeta
                    dtTarjeta.Rows(i)("TipoTarjeta") = TipoTarjeta
                    dtTarjeta.Rows(i)("Numero") = Tarjeta
                    Exit For
                End If
            Next
        Else
            Dim addRow As DataRow  ' se crea un registro que ser agregado
            Dim cantRows As Integer
            cantRows = dtTarjeta.Rows.Count + 1
            addRow = dtTarjeta.NewRow()
            addRow.Item("Linea") = lineaPago
            dtTarjeta.Rows.Add(addRow)       'Agrega una nueva fila  para luego ingresar los datos

            'AQUI AGREGAMOS EL VALOR A LAS FILAS
            dtTarjeta.Rows(cantRows - 1)("Linea") = lineaPago
            dtTarjeta.Rows(cantRows - 1)("CodTarjeta") = CodTarjeta
            dtTarjeta.Rows(cantRows - 1)("TipoTarjeta") = TipoTarjeta
            dtTarjeta.Rows(cantRows - 1)("Numero") = Tarjeta
        End If
    End Sub
    Private Sub MakeStyleTarjeta()
        Dim ts1 As New DataGridTableStyle

        '----standar para a gravacino
        ' asigna esta propiedad al nombre del data table
        ts1.MappingName = "dtTarjeta"
        ' esta propiedad es para asignar el color de fondo de la grilla
        ts1.AlternatingBackColor = Color.LightGray

        Dim StCol As DataGridTextBoxColumn
        StCol = New DataGridTextBoxColumn
        StCol.MappingName = "Linea"
        StCol.HeaderText = "Linea"
        StCol.Width = 0
        ts1.GridColumnStyles.Add(StCol)
        '----
        StCol = New DataGridTextBoxColumn
        StCol.MappingName = "TipoTarjeta"
        StCol.HeaderText = "Tipo"
        StCol.Width = 300
        ts1.GridColumnStyles.Add(StCol)
        '----
        StCol = New DataGridTextBoxColumn
        StCol.MappingName = "Numero"
        StCol.HeaderText = "Numero"
        StCol.Width = 300
        ts1.GridColumnStyles.Add(StCol)
        '----
        '----cambia el color de la seleccion rapida
        ts1.SelectionBackColor = Color.PaleGreen
        dgTarjeta.ReadOnly = True
        dgTarjeta.TableStyles.Clear()
        dgTarjeta.TableStyles.Add(ts1)
    End Sub
    ''' <summary>
    ''' This follows the same pattern as AgregarCheque on TabPage4: each empty field stops with a
    ''' message, and a card is a duplicate when both its code and number match.
    ''' </summary>
    Private Sub AgregarTarjeta()
        If TextBox32.Text.Trim() = "" Then
            TabControl1.SelectedTab = TabPage4
            Mensaje("Ingrese un Tipo de Tarjeta", WinPopup1)
            aceptar = False
            TextBox32.Focus()
            Exit Sub
        End If
        If TextBox31.Text.Trim() = "" Then
            TabControl1.SelectedTab = TabPage4
            Mensaje("Ingrese un Numero", WinPopup1)
            aceptar = False
            TextBox31.Focus()
            Exit Sub
        End If

        ' Obtener Variables
        CodTarjeta = TextBox32.Tag
        TipoTarjeta = Label68.Text.Trim()
        Tarjeta = TextBox31.Text.Trim()
        Dim i As Integer
        For i = 0 To dtTarjeta.Rows.Count - 1
            If CodTarjeta = dtTarjeta.Rows(i)("CodTarjeta") Then
                ' And evaluates both operands, so detFormaPago.Rows(lineaPago) must be a valid row
                ' whenever a card code matches. The row with the same line is skipped in add and
                ' edit mode alike.
                If Tarjeta = dtTarjeta.Rows(i)("Numero") And detFormaPago.Rows(lineaPago)("LIN") <> dtTarjeta.Rows(i)("LINEA") Then
                    TabControl1.SelectedTab = TabPage4
                    Mensaje("Ya ha ingresado esta Tarjeta", WinPopup1)
                    aceptar = False
                    TextBox31.Focus()
                    Exit Sub
                End If
            End If
        Next

        ' CodTarjeta, TipoTarjeta and Tarjeta were already read above, so clearing the controls
        ' here does not affect the row written next.
        LimpiarTarjeta()
        MakeDatasetTarjeta()
        MakeStyleTarjeta()
        MostrarDataGridFormaPago()
    End Sub
    Private Sub EliminaTarjeta()

        Dim lin As Integer

        lin = detFormaPago.Rows(lineaPago)("LIN")
        ' ahora chequeamos si la linea existe
        Dim h As Integer
        For h = 0 To dtTarjeta.Rows.Count - 1
            If dtTarjeta.Rows(h)("Linea") = lin Then

                ' finalmente la elimina
                dtTarjeta.Rows(h).Delete()
                Exit For
            End If
        Next

    End Sub
    Private Sub SeleccionaTarjeta()

        'se localiza el objeto
        Dim dr As Data.DataRow
        ' This is the same lookup by Linea as for cheques, so the selected line must have a card
        ' row.
        dr = dtTarjeta.Rows.Find(detFormaPago.Rows(lineaPago)("LIN"))
        TextBox32.Tag = dr("CodTarjeta")
        ' Both the number and the description are looked up again from the stored card code rather
        ' than taken from the row.
        TextBox32.Text = Principal.sentfuncion.Descripcion_Tabla("NUMTIPOTARJE", "TIPOTARJETA", "CODTARJETA", TextBox32.Tag, Principal.EmpCodigo)
        Label68.Text = Principal.sentfuncion.Descripcion_Tabla("DESTARJETA", "TIPOTARJETA", "CODTARJETA", TextBox32.Tag, Principal.EmpCodigo)

        TextBox31.Text = dr("Numero")
    End Sub
#End Region
#Region " Notas de Credito "
    Private Sub CargarNotaCredito(ByVal detNotaCredito As Data.DataTable)

        Dim detNotasCreditoTemp As Data.DataTable = detNotaCredito
        ' This follows the same reload pattern as CargarCheque: clear, append one row per input
        ' row with lineaPago from LINEA, then restyle and refresh even after an error.
        dtNotaCredito.Rows.Clear()
        Dim i As Integer

        Try
            For i = 0 To detNotasCreditoTemp.Rows.Count - 1

                lineaPago = detNotasCreditoTemp.Rows(i)("LINEA")        'esta es la forma en que se encuentra la linea en el grid
                NumNotaCredito = detNotasCreditoTemp.Rows(i)("NUMERO")  'esta es la forma en que se encuentra el numero	 de la nota de credito
                MakeDatasetNotaCredito()

            Next

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            MakeStyleNotaCredito()
            MostrarDataGridFormaPago()
        End Try
    End Sub

#End Region

End Class
