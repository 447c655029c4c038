' Lets the user pick a CSV file and marks matching withholding records in PAGORETENCION from its
' rows. btnBuscar_Click calls SeleccionarDirectorio, which stores the path in the shared field
' directorio and shows it in txtUbicacion. btnAceptar_Click then passes that path and the cmbHoja
' text to LeerArchivo. LeerArchivo loads the rows through Funcion.Importar, skips or updates each
' one, and reports the counts through the WinPopup1 popup. Leerotro fills cmbHoja with a
' workbook's sheet names using Excel automation.
Imports System.Data.OleDb

Public Class frmImportarExcelTesaka
    ''' <summary>
    ''' Holds the last accepted file path. It stays "" until a file is chosen and is not cleared
    ''' when a later dialog is cancelled.
    ''' </summary>
    Dim directorio As String = ""
    Dim Archivos As OpenFileDialog
    Dim sentFuncion As New Funcion.Funcion


    ''' <summary>
    ''' The sheet list is cleared on every search, so any earlier entries in cmbHoja never carry
    ''' over to the new file.
    ''' </summary>
    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        SeleccionarDirectorio()
        Me.cmbHoja.Items.Clear()
        Me.txtUbicacion.Text = directorio
        If directorio <> "" Then
            Me.Refresh()
        End If
        btnAceptar.Focus()
    End Sub

    ''' <summary>
    ''' Uses late-bound COM to open the workbook in a hidden-alert Excel instance. It adds each
    ''' worksheet name to cmbHoja in order 1..Count, quits Excel and selects the first name.
    ''' </summary>
    Private Sub Leerotro(ByVal PathLibro As String)
        Me.Refresh()
        Dim oExcel As Object
        Dim oBook As Object
        Dim oSheet As Object
        oExcel = CreateObject("Excel.Application")
        With oExcel
            .DisplayAlerts = False
            .Workbooks.Open(PathLibro)
        End With
        Dim nCantPags As Integer
        nCantPags = oExcel.Worksheets.Count
        For I As Integer = 1 To nCantPags
            oSheet = oExcel.Sheets(I)
            oSheet.Select()
            cmbHoja.Items.Add(oSheet.Name)
        Next
        oExcel.Quit()
        oSheet = Nothing
        oExcel = Nothing
        Me.cmbHoja.SelectedIndex = 0
        Exit Sub
mError:
        MsgBox(Err.Description)
        On Error Resume Next
        oExcel.Quit()
        oSheet = Nothing
        oExcel = Nothing
    End Sub
    ''' <summary>
    ''' Returns True only when the dialog ends with OK. On cancel, directorio keeps its previous
    ''' value, so btnBuscar_Click shows that older path again.
    ''' </summary>
    Private Function SeleccionarDirectorio() As Boolean
        Archivos = New OpenFileDialog
        Archivos.Title = "Seleccione el Archivo de origen...."
        Archivos.Filter = "Todos los Archivos de Microsoft Excel(*.csv)|*.csv"

        If Archivos.ShowDialog = Windows.Forms.DialogResult.OK Then
            directorio = Archivos.FileName
            Archivos.Dispose()
            MDI.Refresh()
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Enter (13) moves straight to the accept button so the import can start from the keyboard.
    ''' </summary>
    Private Sub cmbHoja_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbHoja.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then btnAceptar.Focus()
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub cmbHoja_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbHoja.SelectedIndexChanged

    End Sub

    Private Sub frmImportarExcelTesaka_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.btnBuscar.Focus()
    End Sub

    ''' <summary>
    ''' An empty path stops the import. The range is always passed as "", and the path is cleared
    ''' afterwards, so each run needs a fresh selection.
    ''' </summary>
    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        If Me.txtUbicacion.Text = "" Then
            Principal.Mensaje("Ingrese la Ubicación del Archivo")
            Me.txtUbicacion.Focus()
            Exit Sub
        End If
        Cursor = Cursors.WaitCursor
        LeerArchivo(Me.txtUbicacion.Text, Me.cmbHoja.Text, "")
        Cursor = Cursors.Default
        Me.txtUbicacion.Text = ""
    End Sub

    ''' <summary>
    ''' Reads the columns by position: 0 state, 1 withholding number, 2 RUC, 3 date and 4 invoice
    ''' number. Any DBNull cell becomes "" so the checks below can compare strings.
    ''' </summary>
    Private Sub LeerArchivo(ByVal libro As String, ByVal hoja As String, ByVal rango As String)

        Dim cant_actualizados As Integer = 0
        Dim cant_ignorados As Integer = 0

        Dim Tabla As New DataTable
        Tabla.Clear()
        Tabla = sentFuncion.Importar(libro, hoja, rango)

        cant_actualizados = 0
        cant_ignorados = 0


        Dim estado As String
        Dim numRetenExcel As String
        Dim rucExcel As String
        Dim numFacturaExcel As String
        Dim fechaExcel As String
        Dim tipocomprobante As String

        Try
            If Tabla.Rows.Count > 0 Then
                For c As Integer = 0 To Tabla.Rows.Count - 1
                    If IsDBNull(Tabla.Rows(c).Item(0)) Then
                        estado = ""
                    Else
                        estado = Tabla.Rows(c).Item(0)
                    End If

                    If IsDBNull(Tabla.Rows(c).Item(1)) Then
                        numRetenExcel = ""
                    Else
                        numRetenExcel = Tabla.Rows(c).Item(1)
                    End If

                    If IsDBNull(Tabla.Rows(c).Item(2)) Then
                        rucExcel = ""
                    Else
                        rucExcel = Tabla.Rows(c).Item(2)
                    End If

                    If IsDBNull(Tabla.Rows(c).Item(4)) Then
                        numFacturaExcel = ""
                    Else
                        numFacturaExcel = Tabla.Rows(c).Item(4)
                    End If

                    If IsDBNull(Tabla.Rows(c).Item(3)) Then
                        fechaExcel = ""
                    Else
                        fechaExcel = Tabla.Rows(c).Item(3)
                    End If

                    ' Single quotes are doubled because these values are embedded in SQL string
                    ' literals. For example, A'B becomes A''B.
                    numRetenExcel = Replace(numRetenExcel, "'", "''")
                    rucExcel = Replace(rucExcel, "'", "''")
                    numFacturaExcel = Replace(numFacturaExcel, "'", "''")

                    If (numFacturaExcel = "0010010000998" Or numFacturaExcel = "0010010000202") AndAlso Trim(fechaExcel) <> "" Then
                        tipocomprobante = numFacturaExcel
                        Dim n As String
                        n = sentFuncion.ExecuteScalar("select count(pr.NUMRETEN) from PAGORETENCION pr join PAGORETENFACTURA prf on prf.CODRETEN = pr.CODRETEN join compras c on c.CODCOMPRA = prf.CODCOMPRA where pr.NUMRETEN = '" & numRetenExcel & "' and c.NUMCOMPRA = '" & numFacturaExcel & "' and ( SELECT SUBSTRING(P.RUC, 1, (Len(P.ruc) - 2)) FROM PROVEEDOR P WHERE P.CODPROVEEDOR = PR.CODPROVEEDOR) = '" & rucExcel & "' and fecha = '" & Format(CDate(fechaExcel), "yyyyMMdd") & "' ")
                    End If

                    ' A row is ignored when its state is "borrador" (trimmed, case-insensitive) or
                    ' when it has no withholding number or no date.
                    If LCase(Trim(estado)) = "borrador" Then
                        cant_ignorados += 1
                    Else
                        If (LCase(Trim(numRetenExcel))) = "" Or Trim(fechaExcel) = "" Then
                            cant_ignorados += 1
                        Else
                            ' This is the duplicate check. It counts retentions that already carry
                            ' this number for the same invoice and date (as yyyyMMdd), where the
                            ' supplier RUC minus its last two characters equals the file's RUC.
                            ' For example, a stored "1234567-8" is compared as "1234567". Any
                            ' match means the row was already applied.
                            If sentFuncion.ExecuteScalar("select count(pr.NUMRETEN) from PAGORETENCION pr join PAGORETENFACTURA prf on prf.CODRETEN = pr.CODRETEN join compras c on c.CODCOMPRA = prf.CODCOMPRA where pr.NUMRETEN = '" & numRetenExcel & "' and c.NUMCOMPRA = '" & numFacturaExcel & "' and ( SELECT SUBSTRING(P.RUC, 1, (Len(P.ruc) - 2)) FROM PROVEEDOR P WHERE P.CODPROVEEDOR = PR.CODPROVEEDOR) = '" & rucExcel & "' and fecha = '" & Format(CDate(fechaExcel), "yyyyMMdd") & "' ") > 0 Then
                                cant_ignorados += 1
                            Else
                                ' Marks only the newest retention (max CODRETEN) linked to a
                                ' purchase with this invoice number, date and supplier RUC prefix.
                                ' It sets TESAKA to 1 and stores the withholding number. The
                                ' LEN(P.RUC) > 4 filter keeps the SUBSTRING length positive. A row
                                ' counts as updated only if at least one record changed, and
                                ' otherwise as ignored.
                                If sentFuncion.ExecuteNonQuery("update PAGORETENCION set TESAKA = 1, NUMRETEN = '" & numRetenExcel & "' " & _
                                                               "where CODRETEN in (select max(pr.CODRETEN) as CODRETEN from pagoretencion pr join PAGORETENFACTURA prf on prf.CODRETEN = pr.CODRETEN left outer join compras c on c.CODCOMPRA = prf.CODCOMPRA where c.NUMCOMPRA = '" & numFacturaExcel & "' and pr.codproveedor in (SELECT P.CODPROVEEDOR  FROM PROVEEDOR P WHERE  LEN(P.RUC) > 4 AND SUBSTRING(P.RUC, 1, (Len(P.ruc) - 2)) = '" & rucExcel & "') " & _
                                                               " and fecha = '" & Format(CDate(fechaExcel), "yyyyMMdd") & "' )   ") > 0 Then
                                    cant_actualizados += 1
                                Else
                                    cant_ignorados += 1

                                End If



                            End If
                        End If
                    End If

                Next

            End If
            If cant_actualizados >= 0 Then
                Mensajes("Actualizados: " & cant_actualizados & vbCrLf & "Ignorados: " & cant_ignorados)
            Else
                Mensajes("No hay registros.. que procesar.. verifique..")
            End If

        Catch ex As Exception
            ' An exception stops processing the remaining rows, and the counts gathered so far are
            ' not shown.
            MsgBox(ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' The literal "0" suppresses the popup. Any other text is shown in WinPopup1, which appears on
    ''' its own and fades out.
    ''' </summary>
    Private Sub Mensajes(ByVal mensaje_desplegar As String)
        If mensaje_desplegar <> "0" Then
            WinPopup1.WinPopupTitulo = "ElriVo"
            WinPopup1.WinPopupMensaje = mensaje_desplegar
            WinPopup1.WinPopupAutoHide = True
            WinPopup1.WinPopupGosthSpeed = 25
            WinPopup1.WinPopupAutoShow = True
            WinPopup1.WinPopupGosth = True
        End If
    End Sub

    ''' <summary>
    ''' Clears the path and sheet list so the next import starts again from btnBuscar.
    ''' </summary>
    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Me.txtUbicacion.Text = ""
        Me.cmbHoja.Items.Clear()
        Me.btnBuscar.Focus()

    End Sub
End Class
