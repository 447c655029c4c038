' Reports where code runs from: AppPath and AppExeName use the assembly that called them, while
' DLLPath and DLLName use the assembly holding this class. The path functions can add a trailing
' backslash, and the name functions return the bare file name unless fullPath is set.
Imports System.IO
Imports System.Reflection

Public Class Sistema

    Public Function AppPath(Optional ByVal backSlash As Boolean = False) As String
        ' GetCallingAssembly is the immediate caller's assembly, so this gives the application's
        ' folder only when called directly from the application.
        AppPath = Path.GetDirectoryName(Assembly.GetCallingAssembly.Location)
        If backSlash Then AppPath = AppPath & "\"
    End Function

    Public Function AppExeName(Optional ByVal fullPath As Boolean = False) As String
        AppExeName = Assembly.GetCallingAssembly.Location
        Dim fi As System.IO.FileInfo = New System.IO.FileInfo(AppExeName)
        If fullPath Then
            AppExeName = fi.FullName
        Else
            AppExeName = fi.Name
        End If
    End Function
    Public Function DLLPath(Optional ByVal backSlash As Boolean = False) As String
        DLLPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location)
        If backSlash Then DLLPath = DLLPath & "\"
    End Function

    Public Function DLLName(Optional ByVal fullPath As Boolean = False) As String
        DLLName = Assembly.GetExecutingAssembly.Location
        Dim fi As System.IO.FileInfo = New System.IO.FileInfo(DLLName)
        If fullPath Then
            DLLName = fi.FullName
        Else
            DLLName = fi.Name
        End If
    End Function

End Class
