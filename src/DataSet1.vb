''' <summary>
''' Conjunto de datos del informe de cobros de clientes (CrystalReport1).
''' </summary>
Public Class DataSet1
    Inherits DataSet
End Class
