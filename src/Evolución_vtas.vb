''' <summary>
''' Informe de evolución de ventas. Tablas, en el orden del informe: clientes, datos de la empresa y movimientos de cliente.
''' </summary>
Public Class Evolución_vtas
    Inherits CrystalDecisions.CrystalReports.Engine.ReportDocument

    Public Sub New()
        MyBase.New("Customer", "Company Information", "Detailed Cust_ Ledg_ Entry")
    End Sub

End Class
