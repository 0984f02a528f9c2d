''' <summary>
''' Informe de ventas por producto. Tablas, en el orden del informe: datos de la empresa y movimientos de producto.
''' </summary>
Public Class ventas_productos
    Inherits CrystalDecisions.CrystalReports.Engine.ReportDocument

    Public Sub New()
        MyBase.New("Company Information", "Item Ledger Entry")
    End Sub

End Class
