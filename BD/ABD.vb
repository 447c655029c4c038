Imports System.Configuration
Imports System.Data.SqlClient

''' <summary>
''' Opens and closes the connections of every data class. The connection string is the setting
''' "BD" of the program's configuration file (connectionStrings), which points at this machine.
''' </summary>
Public Class ABD

    Private Shared _conexion As String

    ''' <summary>The connection string; read from the setting "BD" the first time it is needed.</summary>
    Public Shared Property Conexion() As String
        Get
            If _conexion Is Nothing Then
                Dim ajuste As ConnectionStringSettings = ConfigurationManager.ConnectionStrings("BD")
                If ajuste Is Nothing Then
                    Throw New ConfigurationErrorsException("Falta la cadena de conexión ""BD"" en el archivo de configuración.")
                End If
                _conexion = ajuste.ConnectionString
            End If
            Return _conexion
        End Get
        Set(ByVal value As String)
            _conexion = value
        End Set
    End Property

    ''' <summary>Returns a new, open connection.</summary>
    Public Function Abrir() As SqlConnection
        Dim cnn As New SqlConnection(Conexion)
        cnn.Open()
        Return cnn
    End Function

    ''' <summary>
    ''' Opens a new connection into the variable passed; one that is already open is kept, so a
    ''' transaction begun on it goes on.
    ''' </summary>
    Public Sub Abrir(ByRef cnn As SqlConnection)
        If cnn IsNot Nothing AndAlso cnn.State = ConnectionState.Open Then Exit Sub
        cnn = Abrir()
    End Sub

    ''' <summary>Closes the connection passed, if it is open; a second call does nothing.</summary>
    Public Sub Cerrar(ByRef cnn As SqlConnection)
        If cnn IsNot Nothing AndAlso cnn.State <> ConnectionState.Closed Then
            cnn.Close()
        End If
    End Sub

End Class
