''' <summary>
''' Conjunto de datos del informe de evolución de ventas por producto (CrystalReport2, tabla Mat).
''' </summary>
Public Class DataSet2
    Inherits DataSet
End Class
