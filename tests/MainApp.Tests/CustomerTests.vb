Imports MainApp

''' <summary>
''' Customer search, customer ledger date range, payment aging report and clearing.
''' </summary>
<Collection("Erp")>
Public Class CustomerTests
    Implements IDisposable

    ''' <summary>
    ''' The customer search, opened anew for each test from entry 5 of Form1's list. Dispose closes
    ''' it along with every other open window, so no test sees another test's grid or criteria.
    ''' </summary>
    Private ReadOnly customers As frmSearchSuppliers

    Public Sub New(ByVal erp As ErpDatabase)
        customers = erp.OpenSearch(Of frmSearchSuppliers)(5)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub

    ''' <summary>
    ''' Clicks the report button and reads the newest report window, because Opened returns the last
    ''' window of its type.
    ''' </summary>
    Private Function AgingReport() As String
        Click(customers.Btn_Informe)
        Return ReportText(Opened(Of Informe)())
    End Function

    Private Shared Function Line(ByVal ParamArray values() As String) As String
        Return String.Join(vbTab, values)
    End Function

    <Fact>
    Public Sub SearchingByNumberFillsTheGrid()
        customers.txtCriteria1.Text = "C2"

        ' No message box appeared, so the search raised neither an error nor a no-match notice.
        Assert.Empty(Click(customers.btnSearch))
        Assert.Equal({"C2", "Luis"}, ResultRows(customers.dgdResults).Single().ItemArray)
    End Sub

    <Fact>
    Public Sub TheLedgerDateRangeFiltersEntriesAndIsHandedToTheAgingReport()
        customers.cboSearchMethod.SelectedItem = "Mov. Clientes"
        Dim ledger As frmSearchProducts = Opened(Of frmSearchProducts)()
        ledger.cboCriteria1.SelectedItem = ">="
        ledger.txtCriteria1.Text = "010324"
        ledger.cboCriteria2.SelectedItem = "<="
        ledger.txtCriteria2.Text = "250324"
        Click(ledger.btnSearch)

        ' Three of the six ledger rows fall in the range. The -50.5 payment posted on the upper
        ' bound is kept, so both bounds are inclusive.
        Assert.Equal({-100D, -50.5D, 500D}, ResultRows(ledger.dgdResults).Select(Function(r) CDec(r("Amount (LCY)"))))
        Assert.Equal(" WHERE ([Posting Date] >= '2024-03-01') AND ([Posting Date] <= '2024-03-25')", ledger.Filtro)
        Dim report As String = AgingReport()
        ' The ledger filter carries over to the report. C1's third column loses the -30 payment
        ' outside the range, and all of C2's late payments drop out.
        Assert.Contains(Line("C1", "Ana", "-100", "-50,5", "0", "0", "0"), report)
        Assert.Contains(Line("C2", "Luis", "0", "0", "0", "0", "0"), report)
    End Sub

    <Fact>
    Public Sub TheAgingReportSumsPaymentsByDaysPastTheirDueDate()
        Dim report As String = AgingReport()

        Assert.StartsWith("Informe: CrystalReport1", report)
        Assert.Contains(Line("No_", "Name", "EnFecha", "Entre1y30", "Entre30y60", "Entre60y90", "Masde90"), report)
        ' All payments share one due date. The -100 posted early counts as on time, -50.5 at 15
        ' days late goes to the second bucket and -30 at 41 days to the third. C2's -10 at 71 days
        ' and -20 at 97 days fill the last two, and C2's 500 invoice counts in none.
        Assert.Contains(Line("C1", "Ana", "-100", "-50,5", "-30", "0", "0"), report)
        Assert.Contains(Line("C2", "Luis", "0", "0", "0", "-10", "-20"), report)
        ' A second report starts again from the customers' rows.
        Assert.Contains(Line("C1", "Ana", "-100", "-50,5", "-30", "0", "0"), AgingReport())
    End Sub

    <Fact>
    Public Sub ClearEmptiesCriteriaAndResults()
        customers.txtCriteria1.Text = "C1"
        Click(customers.btnSearch)
        Click(customers.btnClear)

        Assert.Equal("", customers.txtCriteria1.Text)
        Assert.Null(customers.dgdResults.DataSource)
    End Sub

End Class
