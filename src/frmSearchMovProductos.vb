''' <summary>
''' Searches product movements by a posting-date range that the user types as ddmmaa, and shows the
''' matching rows in a grid. BuildSQLStatement turns the two date boxes into a WHERE clause, appends
''' it to the FROM clause that clsDatabase builds for the company, and saves it in the shared
''' strWhereCriteriaProducts. Typing a full date or changing an operator rebuilds the statement,
''' which keeps the stored dates and that shared filter current. Button1_Click_1 reuses that filter,
''' and the customer filter strWhereCriteriaSuppliers, to sort customer ledger amounts into five
''' day-range columns before passing them to a Crystal report.
''' </summary>
Public Class frmSearchMovProductos

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Connection string used for the search, the transaction and the ledger reader.
    ''' </summary>
    Public CONN As String
    ''' <summary>
    ''' Company name that prefixes every table name, as in [Company$Customer].
    ''' </summary>
    Public Company As String
    ' The range of the last accepted dates, handed to the item evolution report.
    Private FiltroDesde1 As Date
    Private FiltroHasta1 As Date


    ''' <summary>
    ''' Holds the "Clientes" table that LoadDataSetTmp fills and Button1_Click_1 widens with the
    ''' day-range columns; it is kept between runs.
    ''' </summary>
    Public dsDataTmp As New DataSet

    ''' <summary>
    ''' Returns the start date that BuildSQLStatement last stored after a successful parse.
    ''' </summary>
    Public Property FiltroDesde() As Date
        Get
            Return FiltroDesde1
        End Get
        Set(ByVal Value As Date)

        End Set
    End Property
    ''' <summary>
    ''' Returns the end date that BuildSQLStatement last stored after a successful parse.
    ''' </summary>
    Public Property FiltroHasta() As Date
        Get
            Return FiltroHasta1
        End Get
        Set(ByVal Value As Date)

        End Set
    End Property

    Private Sub cboSearchMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSearchMethod.SelectedIndexChanged
        Dim strWhere As String = ""
        Try
        Catch
            UnhandledExceptionHandler()
        End Try
    End Sub
    Private Sub frmSearchMovProductos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Only the first two criteria rows are used, so rows 3 to 6 and the search-method
            ' combo are hidden before the operator lists are filled.
            Me.Text = "Movimientos de productos"
            txtCriteria3.Visible = False
            txtCriteria4.Visible = False
            txtCriteria5.Visible = False
            txtCriteria6.Visible = False
            cboCriteria3.Visible = False
            cboCriteria4.Visible = False
            cboCriteria5.Visible = False
            cboCriteria6.Visible = False
            cboSearchMethod.Visible = False
            AddSearchMethod()
            AddNumericDropDownCriteria(cboCriteria1)
            AddNumericDropDownCriteria(cboCriteria2)
            ' The label shows the ddmmaa format that BuildSQLStatement slices by position.
            lblCriteria1.Text = "Fecha registro: (ddmmaa)"

        Catch
            UnhandledExceptionHandler()
        End Try
    End Sub

    Public Function BuildSQLStatement() As String
        Try
            'Note: Several variables are being declared here for debugging purposes. You only need to use those that are needed for your search form.
            Dim strSQL As String = ""
            Dim strSQL2 As String = ""
            Dim strWhere As String = ""
            Dim blnFirstCriteria As Boolean = False
            Dim clsSearch As New clsDatabase
            Dim FechaDesde As String
            Dim FechaHasta As String
            Dim FechaValida As Date
            strSQL2 = clsSearch.BuildSQLSelectFromClause("MovProductos", Company)
            If txtCriteria1.Text <> "" Then
                ' Reorders the six typed digits into yyyy-MM-dd with the century fixed at 20; for
                ' example "250324" gives Mid 5-6 "24", 3-4 "03" and 1-2 "25", so "2024-03-25".
                FechaDesde = "20" & Mid(txtCriteria1.Text, 5, 2) & "-" & Mid(txtCriteria1.Text, 3, 2) & "-" & Mid(txtCriteria1.Text, 1, 2)
                ' An impossible date such as "310224" ("2024-02-31") fails the exact parse, and
                ' the throw goes to this function's own Catch, so the function returns Nothing.
                If Not Date.TryParseExact(FechaDesde, "yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, FechaValida) Then
                    Throw New FormatException("Fecha registro no válida.")
                End If
                FechaDesde = FechaValida.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
                ' The yyyy-MM-dd text is converted back to a Date when it is stored for the
                ' FiltroDesde property.
                Me.FiltroDesde1 = FechaDesde
                ' strWhere and blnFirstCriteria are handed to the helper along with the operator
                ' and the date, because strWhere is used afterwards with nothing else writing it.
                ' This lets the start and end dates build one clause on [Posting Date].
                CheckSearchCriteria(True, cboCriteria1.Text, FechaDesde, "([Posting Date]", strWhere, blnFirstCriteria, True, AddressOf clsSearch.BuildSQLWhereClause)
            End If
            If txtCriteria2.Text <> "" Then
                FechaHasta = "20" & Mid(txtCriteria2.Text, 5, 2) & "-" & Mid(txtCriteria2.Text, 3, 2) & "-" & Mid(txtCriteria2.Text, 1, 2)
                If Not Date.TryParseExact(FechaHasta, "yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, FechaValida) Then
                    Throw New FormatException("Fecha registro no válida.")
                End If
                FechaHasta = FechaValida.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
                Me.FiltroHasta1 = FechaHasta
                CheckSearchCriteria(True, cboCriteria2.Text, FechaHasta, "([Posting Date]", strWhere, blnFirstCriteria, True, AddressOf clsSearch.BuildSQLWhereClause)
            End If
            strSQL = strSQL2 & strWhere
            ' Shared with Button1_Click_1, which turns the WHERE into AND and appends it to its
            ' ledger query.
            strWhereCriteriaProducts = strWhere
            clsSearch = Nothing
            BuildSQLStatement = strSQL
        Catch
            UnhandledExceptionHandler()
        End Try
    End Function
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Try
            Dim clsSearch As New clsDatabase
            Dim strSQLStatement As String = ""
            strSQLStatement = BuildSQLStatement()
            ' Nothing means BuildSQLStatement has already reported what was wrong.
            If strSQLStatement Is Nothing Then Exit Sub
            ' LoadSearchDataSet runs the statement on CONN, and the grid is bound to the result
            ' straight away.
            dsResults = clsSearch.LoadSearchDataSet(CONN, strSQLStatement)
            dgdResults.DataSource = dsResults

            ' The code expects a table named "Results" in the returned data set.
            If dsResults.Tables("Results").Rows.Count > 0 Then
                dgdResults.DataSource = dsResults
                ' Expand(-1) opens every row of the grid, and NavigateTo then moves to the Results
                ' table of the first row.
                dgdResults.Expand(-1)
                dgdResults.NavigateTo(0, "Results")
            Else
                MsgBox("No hay registros que coincidan con este(estos) filtro(s).")
            End If
        Catch
            UnhandledExceptionHandler()
        End Try
    End Sub
    Private Sub dgdResults_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgdResults.DoubleClick

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        DemonstrateTransaction(CONN)


    End Sub

    ''' <summary>
    ''' Both inserts share one transaction, so if either one raises an error the rollback also
    ''' undoes the other and nothing is saved.
    ''' </summary>
    Public Sub DemonstrateTransaction(ByVal strConnection As String)
        Dim comCommand As New System.Data.SqlClient.SqlCommand()
        Dim sqlCon As New System.Data.SqlClient.SqlConnection(strConnection)
        Dim tx As System.Data.SqlClient.SqlTransaction
        Dim strSQL As String
        comCommand.Connection = sqlCon
        ' The connection is opened and the transaction begun outside the Try, so a failure there
        ' reaches the caller without a rollback.
        comCommand.Connection.Open()
        tx = sqlCon.BeginTransaction()
        comCommand.Transaction = tx
        Try
            strSQL = "INSERT INTO Suppliers (ProductId, ProductName) Values(10000, 'Test') "
            comCommand.CommandText = strSQL
            comCommand.ExecuteNonQuery()
            strSQL = "INSERT INTO Suppliers (ProductId, ProductName) Values(10000, 'Test Duplicate') "
            comCommand.CommandText = strSQL
            comCommand.ExecuteNonQuery()
            tx.Commit()
        Catch
            tx.Rollback()
            MsgBox("An error occurred with one of the database updates. None of the changes were saved to the database.")
        Finally
            ' Closing in Finally releases the connection on both commit and rollback.
            sqlCon.Close()
        End Try
    End Sub

    Public Function LoadDataSetTmp(ByVal strConnection As String) As DataSet
        Dim objData As New clsDatabase
        Dim blnHistory As Boolean = False
        ' Loads customer number and name into "Clientes", filtered by the shared
        ' strWhereCriteriaSuppliers and added to any rows already in dsDataTmp.
        dsDataTmp = objData.PopulateDataSetTable(strConnection, "Clientes", "SELECT [No_] , Name FROM [" & Company & "$Customer]" & strWhereCriteriaSuppliers, blnHistory, dsDataTmp)

        LoadDataSetTmp = dsDataTmp
    End Function

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim strWhere As String = ""
        Dim objData As New clsDatabase
        strWhere = BuildSQLStatement()
        Dim drRow As DataRow
        dsDataTmp = LoadDataSetTmp(CONN)
        ' On a run after the first, the table still has the five day-range columns from before, so
        ' they are removed before they are added again.
        If dsDataTmp.Tables("Clientes").Columns.Count > 2 Then

            dsDataTmp.Tables("Clientes").Columns.Remove("EnFecha")
            dsDataTmp.Tables("Clientes").Columns.Remove("Entre1y30")
            dsDataTmp.Tables("Clientes").Columns.Remove("Entre30y60")
            dsDataTmp.Tables("Clientes").Columns.Remove("Entre60y90")
            dsDataTmp.Tables("Clientes").Columns.Remove("Masde90")

        End If

        Dim myColumn As New DataColumn

        myColumn = New DataColumn

        ' The columns must follow No_ and Name in this exact order, because the reader loop writes
        ' to them by index 2 to 6.
        myColumn.ColumnName = "EnFecha"
        myColumn.DataType = System.Type.GetType("System.Double")
        ' The string "0" is converted to the Double column type, so each customer starts every
        ' range at zero.
        myColumn.DefaultValue = "0"
        dsDataTmp.Tables("Clientes").Columns.Add(myColumn)
        myColumn = New DataColumn

        myColumn.DataType = System.Type.GetType("System.Double")
        myColumn.ColumnName = "Entre1y30"
        myColumn.DefaultValue = "0"
        dsDataTmp.Tables("Clientes").Columns.Add(myColumn)
        myColumn = New DataColumn
        myColumn.DataType = System.Type.GetType("System.Double")
        myColumn.ColumnName = "Entre30y60"
        myColumn.DefaultValue = "0"
        dsDataTmp.Tables("Clientes").Columns.Add(myColumn)
        myColumn = New DataColumn
        myColumn.DataType = System.Type.GetType("System.Double")
        myColumn.ColumnName = "Entre60y90"
        myColumn.DefaultValue = "0"
        dsDataTmp.Tables("Clientes").Columns.Add(myColumn)

        myColumn = New DataColumn
        myColumn.DataType = System.Type.GetType("System.Double")
        myColumn.ColumnName = "Masde90"
        myColumn.DefaultValue = "0"
        dsDataTmp.Tables("Clientes").Columns.Add(myColumn)
        Dim sqlConn As New System.Data.SqlClient.SqlConnection(CONN)
        Dim strCliente As String = " "
        sqlConn.Open()
        Try


            ' A copy of the Customer filter is rewritten, so that LoadDataSetTmp reads it unchanged
            ' the next time.
            Dim strFiltroClientes As String = strWhereCriteriaSuppliers
            If strFiltroClientes <> "" Then
                ' The filter is appended after the ledger query's own WHERE, so its WHERE becomes
                ' AND, and its [No_] becomes the ledger's [Customer No_].
                strFiltroClientes = strFiltroClientes.Replace(" WHERE ", " AND ")
                strFiltroClientes = strFiltroClientes.Replace("[No_]", "[Customer No_]")
            End If
            If strWhereCriteriaProducts <> "" Then
                ' Unlike the customer filter, the shared date filter is rewritten in place, so
                ' later runs read it already starting with AND.
                strWhereCriteriaProducts = strWhereCriteriaProducts.Replace(" WHERE ", " AND ")

            End If

            Dim NumDias As Long
            ' Rows are ordered by customer so that each customer's entries arrive together, and
            ' the loop looks up the grid row once per customer.
            strWhere = " SELECT [Customer No_], [Posting Date], [Initial Entry Due Date],[Amount (LCY)], [Document Type], [Entry Type] FROM [" & Company & "$Detailed Cust_ Ledg_ Entry] " & _
            "WHERE ([Amount (LCY)] < 0) AND ([Document Type] = 1) AND ([Entry Type] = 2)" & strFiltroClientes & strWhereCriteriaProducts & " ORDER BY [Customer No_]"
            MsgBox("FILTRO DEL DATAREADER: " + strWhere)
            Dim dr As SqlClient.SqlDataReader = objData.LoadSearchDataReader(sqlConn, strWhere)
            Dim primaryKeyColumns(1) As DataColumn
            ' Setting No_ as the primary key lets Rows.Find fetch a customer's row by number.
            primaryKeyColumns(0) = dsDataTmp.Tables("Clientes").Columns("No_")
            dsDataTmp.Tables("Clientes").PrimaryKey = primaryKeyColumns
            While dr.Read()
                ' strCliente starts as a single space, so the first entry read starts a lookup.
                If strCliente <> dr.GetString(0) Then
                    strCliente = dr.GetString(0)
                    drRow = dsDataTmp.Tables("Clientes").Rows.Find(strCliente)
                End If

                ' Entries whose customer is not in "Clientes", for example one left out by the
                ' customer filter, are skipped.
                If Not drRow Is Nothing Then
                    ' Counts the days from the due date (column 2) to the posting date (column 1);
                    ' for example, due 2024-03-01 and posted 2024-04-15 gives 45, which is added
                    ' to Entre30y60.
                    NumDias = DateDiff(DateInterval.Day, dr.GetDateTime(2), dr.GetDateTime(1))

                    Select Case NumDias
                        Case 91 To 10000

                            drRow(6) += dr.GetDecimal(3)

                        Case 61 To 90

                            drRow(5) += dr.GetDecimal(3)

                        Case 31 To 60
                            drRow(4) += (dr.GetDecimal(3))
                        Case 1 To 30
                            drRow(3) += (dr.GetDecimal(3))
                        ' A zero or negative day count, meaning posted on or before the due date,
                        ' goes to EnFecha.
                        Case Else
                            drRow(2) += (dr.GetDecimal(3))

                    End Select
                End If
            End While

            ' Writes one line per customer with the five totals to the console.
            For Each drRow In dsDataTmp.Tables("Clientes").Rows
                Dim s As String
                s = "Cliente: " & drRow("No_").ToString
                s = s & "  En fecha: "
                s = s & drRow("Enfecha").ToString
                s = s & "  De 0 a 30: "
                s = s & drRow("Entre1y30").ToString

                s = s & "  De 31 a 60: "
                s = s & drRow("Entre30y60").ToString
                s = s & "  De 60 a 90: "
                s = s & drRow("Entre60y90").ToString
                s = s & "  Más de 90: "
                s = s & drRow("Masde90").ToString
                Console.WriteLine(s)

            Next
            dr.Close()
        Finally
            sqlConn.Close()
        End Try
        Dim InformeSimplificadoCobros As New Informe
        Dim CrystalReport As New CrystalReport1
        ' The report reads the whole dsDataTmp, including the "Clientes" table with the filled
        ' day-range columns.
        CrystalReport.SetDataSource(dsDataTmp)

        InformeSimplificadoCobros.CrystalReportViewer1.ReportSource = CrystalReport
        InformeSimplificadoCobros.Show()

    End Sub

#Region "No need to modify code beyond this point"
    Private Sub txtCriteria1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCriteria1.TextChanged
        Dim strWhere As String = ""
        ' Rebuilds only once all six ddmmaa digits are typed, which refreshes the start date and
        ' the shared filter.
        If txtCriteria1.Text.Length > 5 Then
            strWhere = BuildSQLStatement()
        End If
    End Sub
    Private Sub cboCriteria1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCriteria1.SelectedIndexChanged
        Dim strWhere As String = ""

        ' Any change of operator rebuilds at once, so the shared filter uses the new comparison.
        strWhere = BuildSQLStatement()

    End Sub
    Private Sub txtCriteria2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCriteria2.TextChanged
        Dim strWhere As String = ""
        ' Same rule as the start date: the end date is parsed only when six characters are
        ' present.
        If txtCriteria2.Text.Length > 5 Then
            strWhere = BuildSQLStatement()
        End If
    End Sub
    Private Sub cboCriteria2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCriteria2.SelectedIndexChanged
        Dim strWhere As String = ""

        strWhere = BuildSQLStatement()

    End Sub
#End Region


End Class
