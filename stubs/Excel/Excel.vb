' Stand-in for Microsoft Excel driven by COM: the types of the interop assembly
' Microsoft.Office.Interop.Excel and the class that CreateObject("Excel.Application") makes.
' There is no Excel and no COM here, so these classes do the work on real workbook files
' through the NuGet package ClosedXML. Only the members the program calls are here.
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports ClosedXML.Excel

Namespace Global.Microsoft.Office.Interop.Excel

    ''' <summary>
    ''' The application: its open workbooks, and the sheets and cells of the active one (the last
    ''' opened or added). Visual Basic's CreateObject finds it by its ProgId.
    ''' </summary>
    <ProgId("Excel.Application")>
    Public Class Application
        Private ReadOnly libros As Workbooks

        Public Sub New()
            libros = New Workbooks()
        End Sub

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return libros
            End Get
        End Property

        ''' <summary>No window is shown here; the flag is only kept.</summary>
        Public Property Visible As Boolean

        ''' <summary>No dialog is shown here; the flag is only kept.</summary>
        Public Property DisplayAlerts As Boolean = True

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return libros.Activo.Worksheets
            End Get
        End Property

        Public ReadOnly Property Sheets As Sheets
            Get
                Return libros.Activo.Worksheets
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return libros.Activo.ActiveSheet.Cells
            End Get
        End Property

        ''' <summary>Closes every open workbook without saving.</summary>
        Public Sub Quit()
            For Each libro As Workbook In libros.Abiertos.ToArray()
                libro.Close()
            Next
        End Sub
    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Workbooks
        Friend ReadOnly Abiertos As New List(Of Workbook)

        Friend ReadOnly Property Activo As Workbook
            Get
                If Abiertos.Count = 0 Then Throw New InvalidOperationException("No hay ningún libro abierto.")
                Return Abiertos(Abiertos.Count - 1)
            End Get
        End Property

        ''' <summary>A new workbook with one empty sheet.</summary>
        Public Function Add() As Workbook
            Dim libro As New XLWorkbook()
            libro.AddWorksheet("Hoja1")
            Return Agregar(libro)
        End Function

        ''' <summary>
        ''' Opens a workbook file (.xlsx, .xlsm), or a .csv as a workbook of one sheet named after the
        ''' file, its fields split at the culture's list separator. The other options are not used.
        ''' </summary>
        Public Function Open(ByVal Filename As String, ByVal ParamArray opciones() As Object) As Workbook
            If Path.GetExtension(Filename).Equals(".csv", StringComparison.OrdinalIgnoreCase) Then
                Dim libro As New XLWorkbook()
                Dim hoja = libro.AddWorksheet(Path.GetFileNameWithoutExtension(Filename))
                Dim separador = CultureInfo.CurrentCulture.TextInfo.ListSeparator
                Dim fila = 0
                For Each linea In File.ReadAllLines(Filename)
                    fila += 1
                    Dim campos = linea.Split(New String() {separador}, StringSplitOptions.None)
                    For columna = 1 To campos.Length
                        hoja.Cell(fila, columna).Value = campos(columna - 1)
                    Next
                Next
                Return Agregar(libro)
            End If
            Return Agregar(New XLWorkbook(Filename))
        End Function

        Private Function Agregar(ByVal libro As XLWorkbook) As Workbook
            Dim nuevo As New Workbook(Me, libro)
            Abiertos.Add(nuevo)
            Return nuevo
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly lista As Workbooks
        Friend ReadOnly Libro As XLWorkbook
        Private activa As Worksheet

        Friend Sub New(ByVal lista As Workbooks, ByVal libro As XLWorkbook)
            Me.lista = lista
            Me.Libro = libro
            activa = New Worksheet(Me, libro.Worksheets.First())
        End Sub

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return activa
            End Get
        End Property

        Friend Sub Activar(ByVal hoja As Worksheet)
            activa = hoja
        End Sub

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return New Sheets(Me)
            End Get
        End Property

        ''' <summary>Writes the workbook to the file as .xlsx; the other options are not used.</summary>
        Public Sub SaveAs(ByVal Filename As String, ByVal ParamArray opciones() As Object)
            Libro.SaveAs(Filename)
        End Sub

        ''' <summary>Closes the workbook without saving it, whatever SaveChanges says.</summary>
        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
            lista.Abiertos.Remove(Me)
            Libro.Dispose()
        End Sub
    End Class

    ''' <summary>The sheets of a workbook, numbered from 1 or named.</summary>
    Public Class Sheets
        Private ReadOnly libro As Workbook

        Friend Sub New(ByVal libro As Workbook)
            Me.libro = libro
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return libro.Libro.Worksheets.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
            Get
                If TypeOf Index Is String Then Return New Worksheet(libro, libro.Libro.Worksheet(CStr(Index)))
                Return New Worksheet(libro, libro.Libro.Worksheet(CInt(Index)))
            End Get
        End Property
    End Class

    Public Class Worksheet
        Private ReadOnly libro As Workbook
        Private ReadOnly hoja As IXLWorksheet

        Friend Sub New(ByVal libro As Workbook, ByVal hoja As IXLWorksheet)
            Me.libro = libro
            Me.hoja = hoja
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return hoja.Name
            End Get
        End Property

        ''' <summary>All the cells of the sheet; Cells(row, column) is one of them.</summary>
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(hoja, Nothing)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(hoja, Nothing)
            End Get
        End Property

        ''' <summary>Makes this the active sheet of its workbook.</summary>
        Public Sub [Select]()
            hoja.SetTabActive()
            libro.Activar(Me)
        End Sub
    End Class

    ''' <summary>The cells of a sheet, or one cell of it.</summary>
    Public Class Range
        Private ReadOnly hoja As IXLWorksheet
        Private ReadOnly celda As IXLCell

        Friend Sub New(ByVal hoja As IXLWorksheet, ByVal celda As IXLCell)
            Me.hoja = hoja
            Me.celda = celda
        End Sub

        ''' <summary>The cell at the row and column (from 1); setting it sets the cell's value.</summary>
        Default Public Property Item(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As Object
            Get
                Return New Range(hoja, hoja.Cell(RowIndex, ColumnIndex))
            End Get
            Set(ByVal value As Object)
                Dim una As New Range(hoja, hoja.Cell(RowIndex, ColumnIndex))
                una.Value = value
            End Set
        End Property

        ''' <summary>The cell's value: text, number (as Double), date, Boolean or Nothing when blank.</summary>
        Public Property Value As Object
            Get
                Dim v = celda.Value
                Select Case v.Type
                    Case XLDataType.Blank : Return Nothing
                    Case XLDataType.Boolean : Return v.GetBoolean()
                    Case XLDataType.Number : Return v.GetNumber()
                    Case XLDataType.DateTime : Return v.GetDateTime()
                    Case Else : Return v.ToString()
                End Select
            End Get
            Set(ByVal value As Object)
                If value Is Nothing OrElse TypeOf value Is DBNull Then
                    celda.Value = Blank.Value
                Else
                    celda.Value = XLCellValue.FromObject(value, CultureInfo.CurrentCulture)
                End If
            End Set
        End Property

        ''' <summary>The cell's number format code, kept in the file as written ("@" is text).</summary>
        Public Property NumberFormat As Object
            Get
                Return celda.Style.NumberFormat.Format
            End Get
            Set(ByVal value As Object)
                celda.Style.NumberFormat.Format = CStr(value)
            End Set
        End Property

        ''' <summary>Fits the width of the sheet's used columns to their contents.</summary>
        Public Sub AutoFit()
            hoja.ColumnsUsed().AdjustToContents()
        End Sub
    End Class

    Public Enum XlSaveAsAccessMode
        xlNoChange = 1
    End Enum

End Namespace
