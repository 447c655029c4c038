Imports System.Data.SqlClient

''' <summary>
''' Lists the table the caller names in Principal (NombreTablaBus, with the columns CodigoBus,
''' NumCodigoBus and DescripcionBus) for the company, filtered by sentencia_where when given (a
''' condition ending in "CODEMPRESA =", to which the company is added).
''' </summary>
Public Class BuscarCodigo
    Inherits Buscador

    Public sentencia_where As String = ""

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Mostrar(sentfuncion.CargarBuscadorGrilla(NombreTablaBus, CodigoBus, NumCodigoBus, DescripcionBus, CStr(EmpCodigo), 0, sentencia_where))
    End Sub
End Class

''' <summary>Lists the table the caller names in Principal (as BuscarCodigo, with no filter but the company).</summary>
Public Class BuscarProducto
    Inherits Buscador

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Mostrar(sentfuncion.CargarBuscadorGrilla(NombreTablaBus, CodigoBus, NumCodigoBus, DescripcionBus, CStr(EmpCodigo), 0))
    End Sub
End Class

''' <summary>
''' BuscarCodigo with a title, GROUP BY and HAVING, and up to four more columns (opCampoN, shown
''' under the title opCampoNText), given back in Campo1 to Campo4.
''' </summary>
Public Class BuscadoresGrilla
    Inherits Buscador

    Public Titulo_Buscador As String = ""
    Public sentencia_where As String = ""
    Public group_by As String = ""
    Public having As String = ""
    Public opCampo1 As String = ""
    Public opCampo2 As String = ""
    Public opCampo3 As String = ""
    Public opCampo4 As String = ""
    Public opCampo1Text As String = ""
    Public opCampo2Text As String = ""
    Public opCampo3Text As String = ""
    Public opCampo4Text As String = ""

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        If Titulo_Buscador <> "" Then Text = Titulo_Buscador
        Mostrar(sentfuncion.CargarBuscadorGrilla(NombreTablaBus, CodigoBus, NumCodigoBus, DescripcionBus, CStr(EmpCodigo), 0, _
                                                 sentencia_where, group_by, having, "", opCampo1, opCampo2, opCampo3, opCampo4), _
                opCampo1Text, opCampo2Text, opCampo3Text, opCampo4Text)
    End Sub
End Class

''' <summary>Lists the rows the caller read (columns Codigo, NumCodigo, Descripcion) with Cargar_Datos.</summary>
Public Class Buscar
    Inherits Buscador

    ''' <summary>Reads the rows of the reader into the list and closes it.</summary>
    Public Sub Cargar_Datos(ByVal datos As SqlDataReader)
        Dim dt As New DataTable
        If datos IsNot Nothing Then
            dt.Load(datos)
            datos.Close()
        End If
        Mostrar(dt)
    End Sub
End Class
