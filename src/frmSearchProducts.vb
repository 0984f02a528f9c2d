' Filters customer ledger movements by two posting-date bounds, and also builds an aged-balance
' report per customer. BuildSQLStatement turns the date boxes into a WHERE clause and stores it in
' the shared field strWhereCriteriaProducts. Every edit to a date box or its operator combo
' rebuilds that clause. The search button runs the full statement into the results grid. The
' report handler loads customers into dsDataTmp, adds five bucket columns, streams ledger entries
' through a SqlDataReader, sorts each amount into a bucket by its days past due, then hands the
' dataset to a Crystal Reports viewer.
Imports System.Data.SqlClient

Public Class frmSearchProducts
    Inherits BaseForms.BaseSearchForm

    ''' <summary>
    ''' Shared between LoadDataSetTmp and the report handler, and kept across report runs, so its
    ''' Clientes table may already carry bucket columns from an earlier run.
    ''' </summary>
    Public dsDataTmp As New DataSet

    ''' <summary>
    ''' Connection string used by the search, the customer load, the transaction demo and the ledger
    ''' reader, so it must be set before any of them run.
    ''' </summary>
    Public CONN As String
    ''' <summary>
    ''' Prefix for the company's table names; wherever it is spliced into SQL, any ']' in it is
    ''' doubled so it stays inside the bracketed name.
    ''' </summary>
    Public Company As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Returns whatever BuildSQLStatement last stored. After the report handler runs, it holds the
    ''' AND form until the next rebuild.
    ''' </summary>
    Public Property Filtro() As String
        Get
            Return strWhereCriteriaProducts
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Sub cboSearchMethod_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSearchMethod.SelectedIndexChanged

        Dim strSQLStatement As String = ""

        Try

        Catch
            UnhandledExceptionHandler()
        End Try

    End Sub

    Private Sub frmSearchProducts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Try
            Me.Text = "Movimientos de cliente"
            ' Only the first two criteria pairs stay visible, matching BuildSQLStatement, which
            ' reads only txtCriteria1/2 and cboCriteria1/2.
            Me.txtCriteria3.Visible = False
            Me.txtCriteria4.Visible = False
            Me.txtCriteria5.Visible = False
            Me.txtCriteria6.Visible = False

            Me.cboCriteria3.Visible = False
            Me.cboCriteria4.Visible = False
            Me.cboCriteria5.Visible = False
            Me.cboCriteria6.Visible = False

            Me.cboSearchMethod.Visible = False


            Me.cboCriteria1.ValueMember = "Desde"
            Me.cboCriteria2.ValueMember = "Hasta"
            AddSearchMethod()
            AddNumericDropDownCriteria(Me.cboCriteria1)
            AddNumericDropDownCriteria(Me.cboCriteria2)
            Me.lblCriteria1.Text = "Fecha registro:"
        Catch
            UnhandledExceptionHandler()
        End Try

    End Sub


    Public Function BuildSQLStatement() As String

        Try


            Dim blnNeedAND As Boolean
            Dim objDB As clsDatabase
            Dim strSQLStatement As String = ""
            Dim strSelectFromClause As String = ""
            Dim strWhereClause As String = ""
            Dim strFiltro, strFiltro1 As String

            blnNeedAND = False
            objDB = New clsDatabase
            strSelectFromClause = objDB.BuildSQLSelectFromClause("Mov. Clientes", Company)


            'Primer criterio: FECHA. Fechas entre las que se encuentra el movimiento
            '***IMPORTANTE: colocar paréntesis en el primer campo para que no falle el método de búsqueda  'CheckSearchCriteria'
            If Me.txtCriteria1.Text <> "" AndAlso IsDigitText(Me.txtCriteria1.Text) Then
                ' Digits typed as ddmmyy are rearranged into 20yy-mm-dd. Only digits are checked,
                ' not length, so four digits such as 1503 give 20-03-15.
                strFiltro = "20" & Mid(Me.txtCriteria1.Text, 5, 2) & "-" & Mid(Me.txtCriteria1.Text, 3, 2) & "-" & Mid(Me.txtCriteria1.Text, 1, 2)
                ' Both bounds filter the same [Posting Date] field, each with its own combo's
                ' text, and blnNeedAND is shared between the two calls.
                CheckSearchCriteria(True, Me.cboCriteria1.Text, strFiltro, "([Posting Date]", strWhereClause, blnNeedAND, True, AddressOf objDB.BuildSQLWhereClause)
            End If
            If Me.txtCriteria2.Text <> "" AndAlso IsDigitText(Me.txtCriteria2.Text) Then
                strFiltro1 = "20" & Mid(Me.txtCriteria2.Text, 5, 2) & "-" & Mid(Me.txtCriteria2.Text, 3, 2) & "-" & Mid(Me.txtCriteria2.Text, 1, 2)
                CheckSearchCriteria(True, Me.cboCriteria2.Text, strFiltro1, "([Posting Date]", strWhereClause, blnNeedAND, True, AddressOf objDB.BuildSQLWhereClause)
            End If


            ' If neither box holds digits, no criterion is added, and the statement is the bare
            ' SELECT/FROM clause.
            strSQLStatement = strSelectFromClause & strWhereClause

            ' Saving the clause here is what the report handler later picks up and appends to its
            ' ledger query as AND terms.
            strWhereCriteriaProducts = strWhereClause
            Me.Filtro = strWhereClause

            objDB = Nothing


            Return strSQLStatement


        Catch
            UnhandledExceptionHandler()
            ' Exit Function leaves the String result at Nothing, and btnSearch_Click passes that
            ' value on to LoadSearchDataSet.
            Exit Function
        End Try

    End Function

    Private Function IsDigitText(ByVal strText As String) As Boolean
        Dim ch As Char
        ' An empty string skips the loop and returns True, so callers test for "" first.
        ' Char.IsDigit also accepts non-ASCII Unicode decimal digits.
        For Each ch In strText
            If Not Char.IsDigit(ch) Then Return False
        Next
        Return True
    End Function

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        Dim objDB As clsDatabase
        Dim strSQLStatement As String = ""

        'Añadimos la posibilidad de utilizar filtros, a través de la cláusula where
        objDB = New clsDatabase
        ' Rebuilding here also refreshes strWhereCriteriaProducts before the query runs.
        strSQLStatement = BuildSQLStatement()

        'Rellenamos el dataset general con una instrucción 'Select'
        dsResults = objDB.LoadSearchDataSet(Me.CONN, strSQLStatement)

        Me.dgdResults.DataSource = dsResults

        ' When rows are found, the grid is expanded and positioned on the first Results row.
        ' Otherwise only a message is shown, and the grid stays bound to the empty set.
        If dsResults.Tables("Results").Rows.Count > 0 Then
            Me.dgdResults.DataSource = dsResults


            'This expands the tree view so all rows are displayed.
            'The parameter identifies which row is the ParentRowsLabel. 
            Me.dgdResults.Expand(-1)

            'This selects the first row
            Me.dgdResults.NavigateTo(0, "Results")

        Else
            MsgBox("No hay registros que coincidan con este(estos) filtro(s).")
        End If

    End Sub

    Private Sub dgdResults_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgdResults.DoubleClick

        Dim objContext As BindingManagerBase

        Try

            objContext = Me.BindingContext(dsResults, "Results")

        Catch
            UnhandledExceptionHandler()
        End Try

    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        DemonstrateTransaction(Me.CONN)

    End Sub

    Sub DemonstrateTransaction(ByVal strConnection As String)

        Dim strSQL As String
        Dim cnn As SqlConnection = New SqlConnection(strConnection)
        Dim cmd As SqlCommand = New SqlCommand(strSQL, cnn)
        Dim objTransaction As SqlTransaction

        cmd.Connection.Open()

        ' The command joins the transaction before any statement runs, because SqlClient rejects
        ' commands on a connection with a pending transaction unless they carry it.
        objTransaction = cnn.BeginTransaction()
        cmd.Transaction = objTransaction

        Try

            strSQL = "INSERT INTO Suppliers (ProductId, ProductName) " & _
                        "Values(10000, 'Test') "

            cmd.CommandText = strSQL
            cmd.ExecuteNonQuery()

            ' Uses the same ProductId as the first insert. If the table rejects the duplicate, the
            ' rollback in Catch also discards the first row, so neither is kept.
            strSQL = "INSERT INTO Suppliers (ProductId, ProductName) " & _
                        "Values(10000, 'Test Duplicate') "

            cmd.CommandText = strSQL
            cmd.ExecuteNonQuery()

            objTransaction.Commit()

        Catch

            objTransaction.Rollback()
            MsgBox("An error occurred with one of the database " & _
                    "updates. None of the changes were saved to " & _
                    "the database.")
        Finally

            ' Closing in Finally releases the connection on both the commit and the rollback
            ' paths.
            cnn.Close()

        End Try

    End Sub

    Function LoadDataSetTmp(ByVal strConnection As String) As DataSet
        Dim objDB As New clsDatabase
        Dim blnOK As Boolean

        blnOK = False


        ' strWhereCriteriaSuppliers is appended as-is, so it must be empty or begin with its own
        ' WHERE. The resulting table holds the two columns No_ and Name.
        dsDataTmp = objDB.PopulateDataSetTable(strConnection, "Clientes", "SELECT [No_] , Name FROM [" & Replace(Company, "]", "]]") & "$Customer]" & strWhereCriteriaSuppliers, blnOK, dsDataTmp)

        Return dsDataTmp

    End Function


    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Muestra las fechas de movimientos registrados entre el período disponible (Primer criterio)
        Dim objDB As New clsDatabase
        Dim stb As String
        Dim dsRowFound As System.Data.DataRow
        Dim nDias As Long
        Dim parentCol() As DataColumn


        Dim dcBalance As System.Data.DataColumn = New DataColumn
        Dim frmInforme As Informe


        Dim dr As SqlClient.SqlDataReader

        Dim rptDocument As MainApp.CrystalReport1

        Dim strCliente As String

        Dim CNN As SqlConnection

        Dim strFiltro As String = ""

        ' Run first so that strWhereCriteriaProducts holds the current date filter. strFiltro is
        ' overwritten below with the ledger query.
        strFiltro = BuildSQLStatement()


        dsDataTmp = LoadDataSetTmp(Me.CONN)


        ' The query yields two columns, so more than two means the bucket columns from an earlier
        ' run are still present. They are removed so that the Add calls below don't raise a
        ' duplicate-name error.
        If dsDataTmp.Tables("Clientes").Columns.Count > 2 Then
            dsDataTmp.Tables("Clientes").Columns.Remove("EnFecha")
            dsDataTmp.Tables("Clientes").Columns.Remove("Entre1y30")
            dsDataTmp.Tables("Clientes").Columns.Remove("Entre30y60")
            dsDataTmp.Tables("Clientes").Columns.Remove("Entre60y90")
            dsDataTmp.Tables("Clientes").Columns.Remove("Masde90")
        End If


        ' Buckets must be added in this order, because the aging loop addresses them by ordinal:
        ' No_ 0, Name 1, then EnFecha 2 through Masde90 6. The default "0" converts to the Double
        ' 0, so every bucket starts at zero.
        dcBalance = New DataColumn()
        dcBalance.ColumnName = "EnFecha"
        dcBalance.DataType = System.Type.GetType("System.Double")
        dcBalance.DefaultValue = "0"
        dsDataTmp.Tables("Clientes").Columns.Add(dcBalance)

        dcBalance = New DataColumn()
        dcBalance.DataType = System.Type.GetType("System.Double")
        dcBalance.ColumnName = "Entre1y30"
        dcBalance.DefaultValue = "0"
        dsDataTmp.Tables("Clientes").Columns.Add(dcBalance)

        dcBalance = New DataColumn()
        dcBalance.DataType = System.Type.GetType("System.Double")
        dcBalance.ColumnName = "Entre30y60"
        dcBalance.DefaultValue = "0"
        dsDataTmp.Tables("Clientes").Columns.Add(dcBalance)

        dcBalance = New DataColumn()
        dcBalance.DataType = System.Type.GetType("System.Double")
        dcBalance.ColumnName = "Entre60y90"
        dcBalance.DefaultValue = "0"
        dsDataTmp.Tables("Clientes").Columns.Add(dcBalance)

        dcBalance = New DataColumn()
        dcBalance.DataType = System.Type.GetType("System.Double")
        dcBalance.ColumnName = "Masde90"
        dcBalance.DefaultValue = "0"
        dsDataTmp.Tables("Clientes").Columns.Add(dcBalance)

        CNN = New SqlConnection(Me.CONN)

        ' Seeds the change check so that the first reader row normally triggers a lookup.
        strCliente = " "
        CNN.Open()
        Try

            'Convertimos los criterios de búsqueda acumulados en strWhereCriteriaSuppliers en condiciones adicionales
            Dim strFiltroClientes As String = strWhereCriteriaSuppliers
            If strFiltroClientes <> "" Then
                ' The stored criteria begin with " WHERE ". They are turned into " AND " so they can
                ' be appended to the fixed WHERE of the ledger query. The customer filter is changed
                ' in a copy, which LoadDataSetTmp never reads; the date filter is saved back into its
                ' field.
                strFiltroClientes = strFiltroClientes.Replace(" WHERE ", " AND ")
                ' The ledger table names the customer column [Customer No_], so the Customer-table
                ' criteria are renamed to fit it.
                strFiltroClientes = strFiltroClientes.Replace("[No_]", "[Customer No_]")
            End If

            If strWhereCriteriaProducts <> "" Then
                strWhereCriteriaProducts = strWhereCriteriaProducts.Replace(" WHERE ", " AND ")
            End If

            ' The fixed WHERE keeps negative amounts with Document Type 1 and Entry Type 2, and
            ' both converted filters follow as AND terms. Ordering by customer groups each
            ' customer's rows, so the loop looks each customer up once per run of rows.
            strFiltro = " SELECT [Customer No_], [Posting Date], [Initial Entry Due Date],[Amount (LCY)], [Document Type], [Entry Type] FROM [" & Replace(Company, "]", "]]") & "$Detailed Cust_ Ledg_ Entry] WHERE ([Amount (LCY)] < 0) AND ([Document Type] = 1) AND ([Entry Type] = 2)" & strFiltroClientes & strWhereCriteriaProducts & " ORDER BY [Customer No_]"

            MsgBox("FILTRO DEL DATAREADER: " & strFiltro)
            'utilizando SqlDataReader
            dr = objDB.LoadSearchDataReader(CNN, strFiltro)

            ReDim parentCol(1)
            parentCol(0) = dsDataTmp.Tables("Clientes").Columns("No_")
            ' Making No_ the key lets Rows.Find look customers up by number.
            dsDataTmp.Tables("Clientes").PrimaryKey = parentCol


            While dr.Read()

                If strCliente <> dr.GetString(0) Then
                    strCliente = dr.GetString(0)
                    ' Find returns Nothing for customers absent from Clientes, and their entries
                    ' are skipped while dsRowFound stays Nothing.
                    dsRowFound = dsDataTmp.Tables("Clientes").Rows.Find(strCliente)
                End If

                If Not (dsRowFound Is Nothing) Then
                    ' Counts the days from the initial due date (column 2) to the posting date
                    ' (column 1); the result is positive when posting came after the due date.
                    nDias = DateDiff(DateInterval.Day, dr.GetDateTime(2), dr.GetDateTime(1))
                    ' Example: posted 46 days after due gives nDias 46, which is added to
                    ' Entre30y60 at ordinal 4. Zero, negatives and anything above 10000 fall to
                    ' Case Else and go to EnFecha. The query keeps only negative amounts, so the
                    ' buckets build up negative totals.
                    Select Case nDias
                        Case 91 To 10000
                            dsRowFound(6) = dsRowFound(6) + dr.GetDecimal(3)
                        Case 61 To 90
                            dsRowFound(5) = dsRowFound(5) + dr.GetDecimal(3)
                        Case 31 To 60
                            dsRowFound(4) = dsRowFound(4) + dr.GetDecimal(3)
                        Case 1 To 30
                            dsRowFound(3) = dsRowFound(3) + dr.GetDecimal(3)
                        Case Else
                            dsRowFound(2) = dsRowFound(2) + dr.GetDecimal(3)
                    End Select
                End If

            End While

            'Para comprobar que tenemos los datos correctos
            For Each dsRowFound In dsDataTmp.Tables("Clientes").Rows
                ' Writes each customer's buckets to the console as a check; the report below reads
                ' the same rows.
                stb = "Cliente: " & dsRowFound("No_").ToString()
                stb &= "  En fecha: "
                stb &= dsRowFound("Enfecha").ToString()
                stb &= "  De 0 a 30: "
                stb &= dsRowFound("Entre1y30").ToString()
                stb &= "  De 31 a 60: "
                stb &= dsRowFound("Entre30y60").ToString()
                stb &= "  De 60 a 90: "
                stb &= dsRowFound("Entre60y90").ToString()
                stb &= "  Más de 90: "
                stb &= dsRowFound("Masde90").ToString()
                Console.WriteLine(stb)
            Next

            dr.Close()
        Finally
            ' The connection opened before Try is closed here even if the reader or a lookup
            ' fails.
            CNN.Close()
        End Try

        frmInforme = New Informe
        ' The report binds to the whole dsDataTmp, including the bucket columns just filled.
        rptDocument = New CrystalReport1
        'Indicamos al informe el Dataset que tiene que utilizar: dsDataTmp
        rptDocument.SetDataSource(dsDataTmp)
        'Cargamos en pantalla el informe elegido
        frmInforme.CrystalReportViewer1.ReportSource = rptDocument
        frmInforme.Show()

    End Sub

    ''' <summary>
    ''' Each date-box or operator change rebuilds the clause only to keep strWhereCriteriaProducts
    ''' current; the returned statement is discarded.
    ''' </summary>
    Private Sub txtCriteria1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCriteria1.TextChanged

        Dim strSQLStatement As String = ""

        'Añadimos la posibilidad de utilizar filtros, a través de la cláusula where
        strSQLStatement = BuildSQLStatement()

    End Sub

    Private Sub cboCriteria1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCriteria1.SelectedIndexChanged

        Dim strSQLStatement As String = ""

        'Añadimos la posibilidad de utilizar filtros, a través de la cláusula where
        strSQLStatement = BuildSQLStatement()

    End Sub

    Private Sub txtCriteria2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCriteria2.TextChanged

        Dim strSQLStatement As String = ""

        'Añadimos la posibilidad de utilizar filtros, a través de la cláusula where
        strSQLStatement = BuildSQLStatement()

    End Sub

    ''' <summary>
    ''' Same refresh, triggered by the upper bound's operator.
    ''' </summary>
    Private Sub cboCriteria2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCriteria2.SelectedIndexChanged

        Dim strSQLStatement As String = ""

        'Añadimos la posibilidad de utilizar filtros, a través de la cláusula where
        strSQLStatement = BuildSQLStatement()

    End Sub

End Class
