Imports System.Data.SqlClient
Imports System.IO
Imports MainApp

''' <summary>
''' The SQL Server stand-in on a free loopback port, over a new database made from src/schema.sql
''' that holds the rows the tests read.
''' </summary>
Public Class ErpDatabase
    Implements IDisposable

    Private ReadOnly server As SqlServerStandIn.TdsServer
    Private ReadOnly port As Integer

    ' Items I1 and I2; I1's sales (entry type 1) fall in March 2023, February, March and April 2024.
    ' Customer payments (document type 1, entry type 2) due on 10/03/2024 and posted from 5 days
    ' early to 97 days late; the invoice of C2 is left out of the aging.
    Private Const Rows As String =
        "INSERT INTO [CRONUS España S_A_$Item] VALUES ('I1', 'Bicicleta');" &
        "INSERT INTO [CRONUS España S_A_$Item] VALUES ('I2', 'Casco');" &
        "INSERT INTO [CRONUS España S_A_$Item Ledger Entry] VALUES (1, 'I1', '2023-03-10', 1, -2);" &
        "INSERT INTO [CRONUS España S_A_$Item Ledger Entry] VALUES (2, 'I1', '2024-02-15', 1, -1);" &
        "INSERT INTO [CRONUS España S_A_$Item Ledger Entry] VALUES (3, 'I1', '2024-03-05', 1, -3);" &
        "INSERT INTO [CRONUS España S_A_$Item Ledger Entry] VALUES (4, 'I1', '2024-04-30', 1, -1);" &
        "INSERT INTO [CRONUS España S_A_$Item Ledger Entry] VALUES (5, 'I2', '2024-05-02', 0, 10);" &
        "INSERT INTO [CRONUS España S_A_$Customer] VALUES ('C1', 'Ana');" &
        "INSERT INTO [CRONUS España S_A_$Customer] VALUES ('C2', 'Luis');" &
        "INSERT INTO [CRONUS España S_A_$Detailed Cust_ Ledg_ Entry] VALUES (1, 'C1', '2024-03-05', '2024-03-10', 1, 2, -100);" &
        "INSERT INTO [CRONUS España S_A_$Detailed Cust_ Ledg_ Entry] VALUES (2, 'C1', '2024-03-25', '2024-03-10', 1, 2, -50.5);" &
        "INSERT INTO [CRONUS España S_A_$Detailed Cust_ Ledg_ Entry] VALUES (3, 'C1', '2024-04-20', '2024-03-10', 1, 2, -30);" &
        "INSERT INTO [CRONUS España S_A_$Detailed Cust_ Ledg_ Entry] VALUES (4, 'C2', '2024-06-15', '2024-03-10', 1, 2, -20);" &
        "INSERT INTO [CRONUS España S_A_$Detailed Cust_ Ledg_ Entry] VALUES (5, 'C2', '2024-05-20', '2024-03-10', 1, 2, -10);" &
        "INSERT INTO [CRONUS España S_A_$Detailed Cust_ Ledg_ Entry] VALUES (6, 'C2', '2024-03-12', '2024-03-10', 2, 1, 500);"

    Public Sub New()
        server = New SqlServerStandIn.TdsServer(Path.GetTempFileName())
        port = server.Start(0)
        Using cn As New SqlConnection("data source=127.0.0.1," & port & ";initial catalog=erp;user id=sa;password=clave")
            cn.Open()
            For Each sql As String In {File.ReadAllText("schema.sql"), Rows}
                Dim cmd As New SqlCommand(sql, cn)
                cmd.ExecuteNonQuery()
            Next
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
        server.Stop()
    End Sub

    ''' <summary>
    ''' Form1 with the settings applied for the company typed, as a user does before a search.
    ''' </summary>
    Public Function OpenForm1(Optional ByVal company As String = "CRONUS España S.A.") As Form1
        Dim frm As New Form1
        frm.Show()
        frm.serverNameTxT.Text = "127.0.0.1," & port
        frm.dbNameTxT.Text = "erp"
        frm.userNameTxT.Text = "sa"
        frm.passwordTxT.Text = "clave"
        frm.CompanyTxT1.Text = company
        Click(frm.Button2)
        Return frm
    End Function

    ''' <summary>
    ''' The search that Form1's entry opens.
    ''' </summary>
    Public Function OpenSearch(Of T As Form)(ByVal entry As Integer, Optional ByVal company As String = "CRONUS España S.A.") As T
        Dim frm As Form1 = OpenForm1(company)
        frm.ComboBox1.SelectedIndex = entry
        Click(frm.Button1)
        Return Opened(Of T)()
    End Function

End Class

<CollectionDefinition("Erp")>
Public Class ErpCollection
    Implements ICollectionFixture(Of ErpDatabase)
End Class
