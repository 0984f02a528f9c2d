''' <summary>
''' Informe de evolución de compras. Tablas, en el orden del informe: proveedores, datos de la empresa y movimientos de proveedor.
''' </summary>
Public Class Evolución_compras
    Inherits CrystalDecisions.CrystalReports.Engine.ReportDocument

    Public Sub New()
        MyBase.New("Vendor", "Company Information", "Detailed Vendor Ledg_ Entry")
    End Sub

End Class
