Imports System.Math
Imports System.Data.SqlClient
Imports BaseForms
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
''' <summary>
''' Search form for items: two criteria boxes build a SQL query that fills the results grid, and a
''' second dialog supplies a date range for a monthly movement report. BuildSQLStatement stores its
''' WHERE text in strWhereCriteriaSuppliers, and Btn_Informe_Click reuses that text to pick which
''' items go into the report. For each item and each month in the range, the report compares the sum
''' of type-1 ledger quantities with the same month a year earlier and keeps a running balance. The
''' rows are built in a local DataSet with a composite key and handed to a Crystal report shown in
''' the Informe form.
''' </summary>
Public Class frmSearchProductos
    Public dsDataTmp As DataSet = New DataSet
    Public CONN As String
    Public Company As String
    ''' <summary>
    ''' One dialog instance is kept for the form's lifetime, so the dates chosen in it are still
    ''' there when the report button reads FiltroDesde and FiltroHasta.
    ''' </summary>
    Private frmProducts As frmSearchMovProductos = New frmSearchMovProductos
    ''' <summary>
    ''' Becomes True once the movements dialog has been shown; the report reads that dialog's dates
    ''' only after this, otherwise it uses the fixed default range.
    ''' </summary>
    Private controlform As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub Opciones()
        Try
            ' Adding only when the list is empty keeps the single option from being duplicated if
            ' the options are set up more than once.
            If cboSearchMethod.Items.Count = 0 Then cboSearchMethod.Items.Add("Mov. Productos")
        Catch
            UnhandledExceptionHandler()
        End Try
    End Sub

    Private Sub cboSearchMethod_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSearchMethod.SelectedIndexChanged
        Select Case cboSearchMethod.Text
            Case "Mov. Productos"

                frmProducts.CONN = CONN
                frmProducts.Company = Company
                If controlform = True Then
                End If
                ' Set before ShowDialog so the report knows the dialog's filter dates have been
                ' offered at least once, even if the user left them unset.
                controlform = True
                frmProducts.ShowDialog()
        End Select
    End Sub

    Private Sub frmSearchProductos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Opciones()
            Me.Text = "Productos"
            ' Only criteria 1 and 2 are used by BuildSQLStatement, so the remaining boxes and
            ' combos stay hidden.
            txtCriteria3.Visible = False
            txtCriteria4.Visible = False
            txtCriteria5.Visible = False
            txtCriteria6.Visible = False
            cboCriteria3.Visible = False
            cboCriteria4.Visible = False
            cboCriteria5.Visible = False
            cboCriteria6.Visible = False
            'Add search methods
            AddSearchMethod()

            'Prepare the criteria combos with field names
            AddCharDropDownCriteria(cboCriteria1)
            AddCharDropDownCriteria(cboCriteria2)

            lblCriteria1.Text = "Nº"
            lblCriteria2.Text = ""

        Catch
            UnhandledExceptionHandler()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the base SELECT for the item table plus a WHERE clause built from the two criteria;
    ''' blnFirstClause is passed on each call, so the builder can tell whether a clause has already
    ''' been added when it joins the second criterion.
    ''' </summary>
    Public Function BuildSQLStatement() As String
        Try
            Dim strBaseSQLStatement As String = ""
            Dim strFilterClause As String = ""
            Dim strWhereCriteria As String = ""

            Dim blnFirstClause As Boolean = False
            Dim myDB As New clsDatabase
            ' Add the SQL from clause to the base statement
            strBaseSQLStatement = myDB.BuildSQLSelectFromClause("Productos", Company)

            ' Build the where criteria for each of the criteria that 
            ' the user has entered
            CheckSearchCriteria _
                     (False, _
                      cboCriteria1.Text, _
                      txtCriteria1.Text, _
                      "([No_]", _
                      strWhereCriteria, _
                      blnFirstClause, _
                      False, _
                      AddressOf myDB.BuildSQLWhereClause)

           
            ' The second criterion also targets the [No_] column, so both boxes filter the item
            ' number.
            CheckSearchCriteria _
                    (False, _
                     cboCriteria2.Text, _
                     txtCriteria2.Text, _
                     "([No_]", _
                     strWhereCriteria, _
                     blnFirstClause, _
                     False, _
                     AddressOf myDB.BuildSQLWhereClause)

            ' Add the Where clause to the SQL string
            strFilterClause = strBaseSQLStatement & strWhereCriteria

            ' Save the where criteria so the report can use what was selected
            strWhereCriteriaSuppliers = strWhereCriteria

            ' If an exception is handled below, execution falls off the end and the function
            ' returns Nothing.
            myDB = Nothing
            Return strFilterClause

        Catch
            UnhandledExceptionHandler()
        End Try
    End Function

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Try
            Dim myDB As New clsDatabase
            Dim strSQL As String = ""

            ' Build the SQL statement
            strSQL = BuildSQLStatement()
            ' The returned DataSet is expected to hold a table named "Results", which the row
            ' count check and NavigateTo below rely on.
            dsResults = myDB.LoadSearchDataSet(CONN, strSQL)

            dgdResults.DataSource = dsResults

            ' When rows exist, every grid row is expanded and the grid moves to the "Results"
            ' table from row 0; otherwise a no-match message is shown.
            If dsResults.Tables("Results").Rows.Count > 0 Then
                dgdResults.DataSource = dsResults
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

    Public Function LoadDataSetTmp(ByVal strConnection As String) As DataSet
        ' Create a new data set
        Dim dsTmp As New DataSet

        Return dsTmp
    End Function

    ''' <summary>
    ''' Returns SUM(Quantity) of type-1 ledger entries for one item, narrowed by the extra AND
    ''' conditions in RestoFiltro. The item number is passed as a parameter, but RestoFiltro is
    ''' pasted into the SQL text as it is.
    ''' </summary>
    Public Function LeerMovimientos(ByVal FiltroProducto As String, ByVal RestoFiltro As String) As Decimal
        Dim cnSaldo As System.Data.SqlClient.SqlConnection = New System.Data.SqlClient.SqlConnection(CONN)
        Dim dbSaldo As New clsDatabase
        Dim cmSaldo As System.Data.SqlClient.SqlCommand
        Dim Saldo As Decimal
        Dim strSQL As String = ""


        ' The connection is opened outside the Try, so a failure to connect is raised to the
        ' caller rather than turned into zero.
        cnSaldo.Open()
        strSQL = " SELECT SUM(Quantity) FROM [" & Company & "$Item Ledger Entry] " & _
        "WHERE [Entry Type] = 1 AND [Item No_] = @ItemNo" & RestoFiltro
        cmSaldo = New System.Data.SqlClient.SqlCommand(strSQL, cnSaldo)
        cmSaldo.Parameters.AddWithValue("@ItemNo", If(FiltroProducto, ""))
        Try
            cmSaldo.CommandType = CommandType.Text
            ' When no entries match, SUM yields DBNull, the cast throws, and the Catch turns the
            ' result into 0.
            Saldo = CType(cmSaldo.ExecuteScalar, Decimal)
        Catch
            Saldo = 0
        End Try

        cnSaldo.Close()
        Return (Saldo)

    End Function

    Private Sub Btn_Informe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Informe.Click
        'Mostramos los resultados en pantalla
        Dim dbR As clsDatabase = New clsDatabase
        Dim dr As SqlDataReader
        Dim dsT As DataSet = New DataSet
        Dim dtTable As DataTable
        Dim dcColumn As DataColumn = New DataColumn
        Dim StrComp As String
        Dim dFiltroDesde, dFiltroHasta As Date
        Dim dDesdeCampo, dHastaCampo As Date


        Dim StrSQL As String = ""
        ' The result is discarded; the call is made so that strWhereCriteriaSuppliers holds the
        ' current criteria for the item query below.
        StrSQL = BuildSQLStatement() 'Se puede poner sólo el where Fecha).
        dtTable = New DataTable("Mat")
        dsT.Tables.Add(dtTable)
        '-----------------------------
        dcColumn = New DataColumn()
        dcColumn.DataType = System.Type.GetType("System.String")
        dcColumn.ColumnName = "Nº"
        dcColumn.DefaultValue = ""
        dsT.Tables("Mat").Columns.Add(dcColumn)
        '-----------------------------
        dcColumn = New DataColumn()
        dcColumn.DataType = System.Type.GetType("System.String")
        dcColumn.ColumnName = "Descripcion"
        dcColumn.DefaultValue = ""
        dsT.Tables("Mat").Columns.Add(dcColumn)
        '-----------------------------
        dcColumn = New DataColumn()
        dcColumn.DataType = System.Type.GetType("System.DateTime")
        dcColumn.ColumnName = "Fecha"
        dsT.Tables("Mat").Columns.Add(dcColumn)
        '-----------------------------
        dcColumn = New DataColumn()
        dcColumn.DataType = System.Type.GetType("System.Decimal")
        dcColumn.ColumnName = "Ventas"
        dcColumn.DefaultValue = "0"
        dsT.Tables("Mat").Columns.Add(dcColumn)
        '-----------------------------
        dcColumn = New DataColumn()
        dcColumn.DataType = System.Type.GetType("System.Decimal")
        dcColumn.ColumnName = "Cantidad"
        dcColumn.DefaultValue = "0"
        dsT.Tables("Mat").Columns.Add(dcColumn)
        '-----------------------------
        dcColumn = New DataColumn()
        dcColumn.DataType = System.Type.GetType("System.String")
        dcColumn.ColumnName = "Evolución"
        dcColumn.DefaultValue = ""
        dsT.Tables("Mat").Columns.Add(dcColumn)
        '-----------------------------
        'Creamos la clave principal.
        Dim aryColumnsThatMakeUpKey(1) As DataColumn
        'Definimos la clave primaria como
        aryColumnsThatMakeUpKey(0) = dsT.Tables("Mat").Columns("Nº")
        aryColumnsThatMakeUpKey(1) = dsT.Tables("Mat").Columns("Fecha")
        ' Item number plus month date form the key, so each item can have only one row per month,
        ' and adding a duplicate pair throws.
        dsT.Tables("Mat").PrimaryKey = aryColumnsThatMakeUpKey

        Dim cnInforme As SqlConnection = New SqlConnection(CONN)
        StrComp = " "

        cnInforme.Open()
        ' Selects the items matching the on-screen criteria, using the WHERE text saved by
        ' BuildSQLStatement.
        StrSQL = " SELECT [No_], Description FROM [" & Company & "$Item]" & strWhereCriteriaSuppliers
        dr = dbR.LoadSearchDataReader(cnInforme, StrSQL)
        If controlform = True Then
            dFiltroDesde = frmProducts.FiltroDesde
            dFiltroHasta = frmProducts.FiltroHasta
        End If
        ' If either date is unset, both fall back to a fixed one-year range.
        If dFiltroDesde = Date.MinValue Or dFiltroHasta = Date.MinValue Then
            dFiltroDesde = CDate("01/01/2003")
            dFiltroHasta = CDate("31/12/2003")
        End If

        ' Both limits are moved back to the first day of their month, e.g. the 17th becomes
        ' AddDays(-16), the 1st. Because the end is also a month start and the loop tests <=, the
        ' last month is included.
        dFiltroDesde = dFiltroDesde.AddDays(-(dFiltroDesde.Day - 1))
        dFiltroHasta = dFiltroHasta.AddDays(-(dFiltroHasta.Day - 1))
        dDesdeCampo = dFiltroDesde
        dHastaCampo = dFiltroHasta
        Do While dr.Read()
            'Hacemos un SUM de ya movimientos hasta la fecha inicio.
            'Las fechas van en ISO 8601 ("s"), que SQL Server lee igual con cualquier idioma o formato de fecha.
            StrComp = " AND [Posting Date] < '" & dFiltroDesde.ToString("s") & "'"
            Dim MovAntes As Decimal
            ' Opening balance is the negated sum of everything posted before the start month. It
            ' is stored on a reference row dated one month before the start, with Ventas 0.
            MovAntes = LeerMovimientos(dr.GetString(0), StrComp) * -1


            'Registro para referencia.
            dsT.Tables("Mat").Rows.Add(New Object() {dr.GetString(0), dr.GetString(1), dFiltroDesde.AddMonths(-1), 0, MovAntes, " Umbral "})
            ' One row per month: start Jan and end Mar give Jan, Feb and Mar rows after the
            ' reference row.
            While dFiltroDesde <= dFiltroHasta
                Dim dFinMes As Date
                Dim MovanioAnt As Decimal
                Dim MovanioAct As Decimal
                Dim cadEvolucion As String = ""
                dFinMes = dFiltroDesde.AddMonths(1)
                ' Same month one year earlier, as a half-open range from the month start to the
                ' next month start, in ISO "s" format.
                StrComp = " AND [Posting Date] >= '" & dFiltroDesde.AddYears(-1).ToString("s") & "' AND [Posting Date] < '" & dFinMes.AddYears(-1).ToString("s") & "'"
                MovanioAnt = LeerMovimientos(dr.GetString(0), StrComp)
                StrComp = " AND [Posting Date] >= '" & dFiltroDesde.ToString("s") & "' AND [Posting Date] < '" & dFinMes.ToString("s") & "'"
                MovanioAct = LeerMovimientos(dr.GetString(0), StrComp)
                cadEvolucion = ""
                ' Compares the raw sums before negation, so a current sum below last year's is
                ' labelled " Creciente ".
                If MovanioAct < MovanioAnt Then
                    cadEvolucion = " Creciente "
                Else
                    If MovanioAct = MovanioAnt Then
                        cadEvolucion = " Mantenida "
                    Else
                        cadEvolucion = " Decreciente "
                    End If
                End If


                ' Ventas is the current sum negated. Cantidad is the balance plus Ventas plus last
                ' year's sum, e.g. balance 10, current -4, previous -3 gives Ventas 4 and Cantidad
                ' 10+4-3=11.
                dsT.Tables("Mat").Rows.Add(New Object() {dr.GetString(0), dr.GetString(1), dFiltroDesde, MovanioAct * -1, MovAntes + MovanioAct * -1 + MovanioAnt, cadEvolucion})
                dFiltroDesde = dFinMes
                ' Carries that same Cantidad forward as the opening balance for the next month.
                MovAntes = MovAntes + MovanioAct * -1 + MovanioAnt
            End While
            ' Restores the range for the next item, since the month loop advanced dFiltroDesde.
            dFiltroDesde = dDesdeCampo
            dFiltroHasta = dHastaCampo
        Loop

        dr.Close()
        cnInforme.Close()

        Dim Informe As Informe = New Informe
        Dim CRep As CrystalReport2 = New CrystalReport2
        ' The report is bound to the local DataSet whose table "Mat" holds the rows built above.
        CRep.SetDataSource(dsT)
        Informe.CrystalReportViewer1.ReportSource = CRep
        Informe.Show()
        'Limpiamos el dataset temporal.
        dsT.Tables.Remove("Mat")

    End Sub

End Class
