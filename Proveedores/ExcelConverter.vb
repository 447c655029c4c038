' Exports a DataTable to a new Excel workbook through COM automation of the Excel application, in
' three routines that each build their own Excel instance. DataTableToExcel and DataTableToExcel2
' write a header row, then one worksheet row per DataRow starting at row 2, then save, close, quit
' and release their COM objects through ReleaseObject in a Finally block. DataTableToExcel takes
' its headers from the caller, skips the "VA AL TXT" columns and applies text or two-decimal
' formats to named columns. It reports errors only to the console, while DataTableToExcel2
' rethrows them. EXCEL2 writes raw values, saves, then reopens the file in a visible Excel window.
Imports Microsoft.Office.Interop
Imports System
Imports System.Data
Imports System.Globalization

Public Class ExcelConverter

    ''' <summary>
    ''' Headers come from columnHeaders, not from the table, so the list should follow the order of
    ''' the columns actually written, without the skipped columns; for table columns A, "VA AL TXT",
    ''' B the data lands in sheet columns 1 and 2, so two headers line up.
    ''' </summary>
    Public Sub DataTableToExcel(ByVal dataTable As DataTable, ByVal filePath As String, ByVal columnHeaders As List(Of String))
        Dim excelApp As New Excel.Application
        Dim excelWorkbook As Excel.Workbook = Nothing
        Dim excelWorksheet As Excel.Worksheet = Nothing

        Try
            ' Crear un nuevo libro de Excel
            excelWorkbook = excelApp.Workbooks.Add

            ' Seleccionar la primera hoja de cálculo
            excelWorksheet = excelWorkbook.ActiveSheet

            ' Escribir los encabezados de columna desde la lista
            Dim columnIndex As Integer = 1
            For Each header As String In columnHeaders
                excelWorksheet.Cells(1, columnIndex) = header
                columnIndex += 1
            Next

            ' Escribir los datos desde el DataTable a la hoja de cálculo
            Dim rowIndex As Integer = 2
            columnIndex = 1
            Dim culUs As CultureInfo = CultureInfo.CreateSpecificCulture("en-US")
            culUs.NumberFormat.NumberDecimalDigits = 2

            For Each row As DataRow In dataTable.Rows
                For Each column As DataColumn In dataTable.Columns
                    ' Skipped columns do not advance columnIndex, so later values shift left with
                    ' no empty gap.
                    If column.ColumnName = "VA AL TXT" Or column.ColumnName = "Va al txt" Then
                        'no hace nada.........
                    Else
                        If column.ColumnName = "Número_de_Factura" Or column.ColumnName = "Número_de_Factura" Then
                            ' The text format "@" is set before the value is written, so Excel
                            ' keeps the value as the typed string instead of converting it to a
                            ' number.
                            excelWorksheet.Cells(rowIndex, columnIndex).NumberFormat = "@" ' Formato de texto
                        End If
                        If column.ColumnName = "NRO. DE DOC." Or column.ColumnName = "Número_documento" Then
                            excelWorksheet.Cells(rowIndex, columnIndex).NumberFormat = "@" ' Formato de texto
                        End If

                        If column.ColumnName = "Referencia" Then
                            excelWorksheet.Cells(rowIndex, columnIndex).NumberFormat = "@" ' Formato de texto
                        End If
                        ' Amount columns receive the raw cell value rather than ToString, so Excel
                        ' stores a number that the "0.00" format shows as, for example, 1234.50
                        ' for 1234.5.
                        If column.ColumnName = "IMPORTE DEBITO" Or column.ColumnName = "Monto_2do_pago" Or column.ColumnName = "Monto_pago" Then
                            excelWorksheet.Cells(rowIndex, columnIndex).NumberFormat = "0.00" ' Formato numérico con dos decimales
                            excelWorksheet.Cells(rowIndex, columnIndex).Value = row(column.ColumnName)
                        Else
                            ' All other columns are written as strings, so a DBNull value becomes
                            ' an empty cell.
                            excelWorksheet.Cells(rowIndex, columnIndex) = row(column.ColumnName).ToString()
                        End If

                        columnIndex += 1
                    End If


                Next

                rowIndex += 1
                ' The column counter restarts at 1 for each new DataRow.
                columnIndex = 1
            Next

            ' Guardar el archivo Excel
            excelWorkbook.SaveAs(filePath)

            ' Cerrar el libro de Excel
            excelWorkbook.Close()

            ' Cerrar la aplicación de Excel
            excelApp.Quit()

        Catch ex As Exception
            ' On failure the workbook is closed without saving and the message goes to the
            ' console; the exception is not rethrown, so the caller gets no signal.
            If excelWorkbook IsNot Nothing Then excelWorkbook.Close(False)
            excelApp.Quit()
            Console.WriteLine("Error al exportar a Excel: " & ex.Message)
        Finally
            ' Liberar los objetos COM de Excel
            ReleaseObject(excelWorksheet)
            ' If Workbooks.Add failed, these references are still Nothing; ReleaseObject catches
            ' the resulting exception.
            ReleaseObject(excelWorkbook)
            ReleaseObject(excelApp)
        End Try
    End Sub

    ''' <summary>
    ''' ReleaseComObject decrements the reference count of the object's runtime wrapper, and any
    ''' exception, including one for a Nothing argument, is absorbed. GC.Collect runs on every call
    ''' so leftover wrappers get collected.
    ''' </summary>
    Private Sub ReleaseObject(ByVal obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' Uses the table's own column names as headers and writes every column; only "IMPORTE DEBITO"
    ''' gets the numeric two-decimal format and raw value.
    ''' </summary>
    Public Sub DataTableToExcel2(ByVal dataTable As DataTable, ByVal filePath As String)
        Dim excelApp As New Excel.Application
        Dim excelWorkbook As Excel.Workbook = Nothing
        Dim excelWorksheet As Excel.Worksheet = Nothing

        Try
            ' Crear un nuevo libro de Excel
            excelWorkbook = excelApp.Workbooks.Add

            ' Seleccionar la primera hoja de cálculo
            excelWorksheet = excelWorkbook.ActiveSheet

            ' Escribir los encabezados de columna desde el DataTable
            Dim columnIndex As Integer = 0
            For Each column As DataColumn In dataTable.Columns
                columnIndex += 1
                excelWorksheet.Cells(1, columnIndex) = column.ColumnName
            Next

            ' Escribir los datos desde el DataTable a la hoja de cálculo
            Dim rowIndex As Integer = 2
            columnIndex = 1
            Dim culUs As CultureInfo = CultureInfo.CreateSpecificCulture("en-US")
            culUs.NumberFormat.NumberDecimalDigits = 2
            For Each row As DataRow In dataTable.Rows
                For Each column As DataColumn In dataTable.Columns
                    If column.ColumnName = "IMPORTE DEBITO" Then
                        ' Establecer el formato de número en la celda
                        excelWorksheet.Cells(rowIndex, columnIndex).NumberFormat = "0.00" ' Formato numérico con dos decimales

                        excelWorksheet.Cells(rowIndex, columnIndex).Value = row(column.ColumnName)
                    Else
                        ' Every other column is written as its ToString text, regardless of its
                        ' data type.
                        excelWorksheet.Cells(rowIndex, columnIndex) = row(column.ColumnName).ToString()
                    End If
                    columnIndex += 1
                Next
                rowIndex += 1
                columnIndex = 1
            Next

            ' Guardar el archivo Excel
            excelWorkbook.SaveAs(filePath)
            excelWorkbook.Close()
            excelApp.Quit()

        Catch ex As Exception
            If excelWorkbook IsNot Nothing Then excelWorkbook.Close(False)
            excelApp.Quit()
            Console.WriteLine("Error al exportar a Excel: " & ex.Message)
            ' Rethrows after Excel has been closed and quit, so the caller sees the failure; the
            ' Finally block still releases the COM objects.
            Throw
        Finally
            ' Liberar los objetos COM de Excel
            ReleaseObject(excelWorksheet)
            ReleaseObject(excelWorkbook)
            ReleaseObject(excelApp)
        End Try
    End Sub

    ''' <summary>
    ''' App.Cells addresses the active sheet, which is oWS just after Workbooks.Add. Values are
    ''' assigned unconverted, so Excel infers cell types. There is no Try block, so any exception
    ''' reaches the caller; otherwise the result is True.
    ''' </summary>
    Function EXCEL2(ByVal Dt As DataTable, ByVal filePath As String) As Boolean

        Dim App As New Excel.ApplicationClass
        Dim oWbk As Excel.Workbook
        oWbk = App.Workbooks.Add
        Dim oWS As Excel.Worksheet
        oWS = oWbk.ActiveSheet

        Dim oC As DataColumn
        Dim oRow As DataRow

        Dim col As Integer = 0
        Dim fila As Integer = 0

        For Each oC In Dt.Columns
            col = col + 1
            App.Cells(1, col) = oC.ColumnName
        Next

        For Each oRow In Dt.Rows
            fila += 1
            col = 0
            For Each oC In Dt.Columns
                col += 1
                ' fila is incremented before use, so the first data row goes to sheet row 2 below
                ' the headers.
                App.Cells(fila + 1, col).Value = oRow.Item(oC.ColumnName)
            Next
        Next

        oWS.Columns.AutoFit()

        Dim excelFilename As String = filePath
        Dim canWrite = False
        Try
            Dim fs As System.IO.FileStream = System.IO.File.OpenWrite(excelFilename)
            fs.Close()
        Catch vErr As Exception
            canWrite = False
        End Try

        ' Deleting an existing file first means SaveAs never finds a file already at that path.
        If System.IO.File.Exists(excelFilename) Then System.IO.File.Delete(excelFilename)

        oWbk.SaveAs(excelFilename, Type.Missing, Type.Missing, Type.Missing, _
                    Type.Missing, Type.Missing, Excel.XlSaveAsAccessMode.xlNoChange, _
                    Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing)

        ' The saved file is reopened in the same Excel instance and the window is made visible,
        ' leaving Excel running for the user rather than quitting it.
        App.Workbooks.Open(excelFilename, Type.Missing, Type.Missing, Type.Missing, _
                           Type.Missing, Type.Missing, Type.Missing, Type.Missing, _
                           Type.Missing, Type.Missing, Type.Missing, Type.Missing, _
                           Type.Missing, Type.Missing, Type.Missing)
        App.Visible = True

        Return True

    End Function
End Class
