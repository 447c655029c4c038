''' <summary>
''' Declares an empty public class with no fields, methods or behavior.
''' </summary>
Public Class REPORTE_PROBANDO

End Class
