' Stand-in for the Crystal Reports engine (namespace CrystalDecisions.CrystalReports.Engine).
' No report renderer is rebuilt and no .rpt layout is read: a report keeps the data it is given
' (SetDataSource), the viewer of this stand-in shows its rows, and printing writes them to a file.
Imports System.ComponentModel
Imports System.Data
Imports System.IO
Imports System.Text

Namespace Global.CrystalDecisions.CrystalReports.Engine

    Public Class ReportDocument
        Inherits Component

        Private ReadOnly definicion As New ReportDefinition()
        Private ReadOnly opciones As New PrintOptions()
        ''' <summary>The tables of the data the report was given, in order.</summary>
        Friend ReadOnly Tablas As New List(Of DataTable)

        Public ReadOnly Property ReportDefinition As ReportDefinition
            Get
                Return definicion
            End Get
        End Property

        Public ReadOnly Property PrintOptions As PrintOptions
            Get
                Return opciones
            End Get
        End Property

        ''' <summary>The name the viewer and the printout show.</summary>
        Friend Overridable ReadOnly Property Nombre As String
            Get
                Return Me.GetType().Name
            End Get
        End Property

        Public Sub SetDataSource(ByVal dataSet As DataSet)
            Tablas.Clear()
            Tablas.AddRange(dataSet.Tables.Cast(Of DataTable)())
        End Sub

        Public Sub SetDataSource(ByVal dataTable As DataTable)
            Tablas.Clear()
            Tablas.Add(dataTable)
        End Sub

        ''' <summary>
        ''' There is no printer here: the rows that would be printed are added, once for each copy,
        ''' with the printer's name (the default one when none is set), to Impresora.txt in the
        ''' program's folder. Rows have no pages, so collation and the page range do not apply.
        ''' </summary>
        Public Sub PrintToPrinter(ByVal nCopies As Integer, ByVal collated As Boolean, ByVal startPageN As Integer, ByVal endPageN As Integer)
            Dim impresora = If(opciones.PrinterName = "", "(predeterminada)", opciones.PrinterName)
            Dim archivo = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Impresora.txt")
            Using salida As New StreamWriter(archivo, True, Encoding.UTF8)
                For copia = 1 To nCopies
                    salida.WriteLine("=== Impresora: " & impresora & " | Informe: " & Nombre &
                                     " | " & DateTime.Now.ToString() & " | Copia " & copia & " de " & nCopies)
                    For Each tabla In Tablas
                        salida.WriteLine("--- " & tabla.TableName)
                        salida.WriteLine(String.Join(vbTab, tabla.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName)))
                        For Each fila As DataRow In tabla.Rows
                            salida.WriteLine(String.Join(vbTab, fila.ItemArray.Select(Function(v) Convert.ToString(v))))
                        Next
                    Next
                Next
            End Using
        End Sub
    End Class

    ''' <summary>Base of the typed reports; each names the layout it was made from.</summary>
    Public Class ReportClass
        Inherits ReportDocument

        Public Overridable Property ResourceName As String
        Public Overridable Property NewGenerator As Boolean
        Public Overridable Property FullResourceName As String

        Friend Overrides ReadOnly Property Nombre As String
            Get
                If String.IsNullOrEmpty(ResourceName) Then Return MyBase.Nombre
                Return Path.GetFileNameWithoutExtension(ResourceName)
            End Get
        End Property
    End Class

    Public Class ReportDefinition
        Private ReadOnly lista As New Sections()

        Public ReadOnly Property Sections As Sections
            Get
                Return lista
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The sections of a report. Without the layout they are made as they are asked for, and each
    ''' is kept, so one index always gives the same section.
    ''' </summary>
    Public Class Sections
        Private ReadOnly lista As New List(Of Section)

        Default Public ReadOnly Property Item(ByVal index As Integer) As Section
            Get
                While lista.Count <= index
                    lista.Add(New Section())
                End While
                Return lista(index)
            End Get
        End Property
    End Class

    Public Class Section
    End Class

    Public Class PrintOptions
        Public Property PrinterName As String = ""
    End Class

End Namespace
