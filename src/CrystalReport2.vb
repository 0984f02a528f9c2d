''' <summary>
''' Informe de evolución de ventas por producto (tabla Mat): recibe sus datos con SetDataSource.
''' </summary>
Public Class CrystalReport2
    Inherits CrystalDecisions.CrystalReports.Engine.ReportDocument

End Class
