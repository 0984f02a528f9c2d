Imports MainApp

''' <summary>
''' Item search, item ledger date range and item sales evolution report.
''' </summary>
<Collection("Erp")>
Public Class ItemTests
    Implements IDisposable

    ''' <summary>
    ''' Kept instead of used in the constructor, because each test opens its own search and one test
    ''' does so under another company.
    ''' </summary>
    Private ReadOnly erp As ErpDatabase

    Public Sub New(ByVal erp As ErpDatabase)
        Me.erp = erp
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub

    <Fact>
    Public Sub SearchingByNumberFillsTheGrid()
        Dim items As frmSearchProductos = erp.OpenSearch(Of frmSearchProductos)(4)
        items.txtCriteria1.Text = "I1"

        ' No message box appeared, so the search neither failed nor came back empty.
        Assert.Empty(Click(items.btnSearch))
        Dim row As DataRow = ResultRows(items.dgdResults).Single()
        Assert.Equal({"I1", "Bicicleta"}, row.ItemArray)
    End Sub

    <Fact>
    Public Sub TextComparisonsJoinWithAndAndQuotesStayInTheValue()
        Dim items As frmSearchProductos = erp.OpenSearch(Of frmSearchProductos)(4)
        ' Both criteria apply together: numbers starting with I, minus I1, leave only I2.
        items.cboCriteria1.SelectedItem = "Empieza por"
        items.txtCriteria1.Text = "I"
        items.cboCriteria2.SelectedItem = "<>"
        items.txtCriteria2.Text = "I1"
        Click(items.btnSearch)
        Assert.Equal("I2", ResultRows(items.dgdResults).Single()("No_"))

        items.cboCriteria1.SelectedItem = "="
        ' The quotes and OR stay part of one value compared with =. No item number equals that
        ' value, so the no-match notice is the only message.
        items.txtCriteria1.Text = "I1' OR 'a'='a"
        ' Emptied so that only the first criterion applies.
        items.txtCriteria2.Text = ""
        Assert.Equal({"No hay registros que coincidan con este(estos) filtro(s)."}, Click(items.btnSearch))
    End Sub

    <Fact>
    Public Sub ASearchUnderAWrongCompanyIsReportedAsAnError()
        ' Table names are built from the typed company, so this search targets a table the
        ' database lacks, and the error text names that table.
        Dim items As frmSearchProductos = erp.OpenSearch(Of frmSearchProductos)(4, "OTRA S.A.")
        items.txtCriteria1.Text = "I1"

        Dim message As String = Click(items.btnSearch).Single()
        Assert.StartsWith("Se ha producido un error:", message)
        Assert.Contains("OTRA S_A_$Item", message)
    End Sub

    ''' <summary>
    ''' Chooses "Mov. Productos" and runs onLedger on the dialog it opens.
    ''' </summary>
    Private Shared Sub OpenLedger(ByVal items As frmSearchProductos, ByVal onLedger As Action(Of frmSearchMovProductos))
        ' Setting the selection is what opens the modal ledger window. Run hands the window to
        ' onLedger and closes it afterwards, so every step on the ledger must happen inside the
        ' callback.
        Run(Sub() items.cboSearchMethod.SelectedItem = "Mov. Productos", Sub(dialog) onLedger(CType(dialog, frmSearchMovProductos)))
    End Sub

    <Fact>
    Public Sub TheLedgerDateRangeFiltersEntriesAndFeedsTheEvolutionReport()
        Dim items As frmSearchProductos = erp.OpenSearch(Of frmSearchProductos)(4)
        Dim ledger As frmSearchMovProductos = Nothing
        Dim entries As DataRow() = Nothing
        OpenLedger(items, Sub(dialog)
                              ledger = dialog
                              ledger.cboCriteria1.SelectedItem = ">="
                              ledger.txtCriteria1.Text = "010324"
                              ledger.cboCriteria2.SelectedItem = "<="
                              ledger.txtCriteria2.Text = "300424"
                              Click(ledger.btnSearch)
                              ' Rows are read inside the callback, before the window closes.
                              entries = ResultRows(ledger.dgdResults)
                          End Sub)

        ' Sales quantities are negative, hence the sign flip. The entry on the upper bound is
        ' kept, while earlier entries and I2's entry fall outside the range.
        Assert.Equal({3D, 1D}, entries.Select(Function(r) -CDec(r("Quantity"))))
        ' VB date literals are month first, while the typed text is day first. The ledger parsed
        ' the six digits into these bounds.
        Assert.Equal({#3/1/2024#, #4/30/2024#}, {ledger.FiltroDesde, ledger.FiltroHasta})

        items.txtCriteria1.Text = "I1"
        ' With I1 as criterion, the report uses the ledger bounds. Its expected rows begin one
        ' month before the lower bound, and line endings are normalised to the platform's.
        Click(items.Btn_Informe)
        ' Per month: sales, running quantity and the trend against the same month a year before.
        Assert.Equal(String.Join(vbCrLf, {
            "Informe: CrystalReport2", "Tabla Mat",
            "Nº" & vbTab & "Descripcion" & vbTab & "Fecha" & vbTab & "Ventas" & vbTab & "Cantidad" & vbTab & "Evolución",
            "I1" & vbTab & "Bicicleta" & vbTab & "01/02/2024 0:00:00" & vbTab & "0" & vbTab & "3" & vbTab & " Umbral ",
            "I1" & vbTab & "Bicicleta" & vbTab & "01/03/2024 0:00:00" & vbTab & "3" & vbTab & "4" & vbTab & " Creciente ",
            "I1" & vbTab & "Bicicleta" & vbTab & "01/04/2024 0:00:00" & vbTab & "1" & vbTab & "5" & vbTab & " Creciente ", ""}).Replace(vbCrLf, Environment.NewLine),
            ReportText(Opened(Of Informe)()))

        ' The same months from a client whose dates are written month first.
        Dim mat As Func(Of Object()()) = Function() CType(Opened(Of Informe)().CrystalReportViewer1.ReportSource, CrystalReport2).DataSource.Tables("Mat").Select().Select(Function(r) r.ItemArray).ToArray()
        Dim spanish As Object()() = mat()
        ' Only the thread culture changes, and it is restored in Finally so later tests keep the
        ' original culture.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            Click(items.Btn_Informe)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        ' Equal rows mean the months are grouped the same whatever date order the culture uses.
        Assert.Equal(spanish, mat())
    End Sub

    <Fact>
    Public Sub AnImpossibleLedgerDateIsReported()
        Dim items As frmSearchProductos = erp.OpenSearch(Of frmSearchProductos)(4)
        Dim messages As List(Of String) = Nothing
        ' Typing day 31 of month 2 raises the error on the text change itself. The nested Run
        ' catches it because the outer timer stays stopped while it handles the ledger.
        OpenLedger(items, Sub(ledger) messages = Run(Sub() ledger.txtCriteria1.Text = "310224"))

        Assert.Contains("Se ha producido un error: Fecha registro no válida.", messages)
    End Sub

End Class
