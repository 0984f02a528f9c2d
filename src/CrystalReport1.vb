''' <summary>
''' Informe de cobros de clientes por antigüedad: recibe sus datos con SetDataSource.
''' </summary>
Public Class CrystalReport1
    Inherits CrystalDecisions.CrystalReports.Engine.ReportDocument

End Class
