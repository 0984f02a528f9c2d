Imports BaseForms
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports BaseForms.clsDatabase
Public Class frmSearchSuppliers

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregue cualquier código de inicialización después de la llamada a InitializeComponent

    End Sub

#Region "Variables Globales"
    Public dsDataTmp As New DataSet
    Public CONN As String
    Public Company As String
    Dim frmProducts As New frmSearchProducts
    Dim controlform As Boolean = False

#End Region


#Region "Eventos"
    Private Sub Opciones()
        Try
            If cboSearchMethod.Items.Count = 0 Then
                cboSearchMethod.Items.Add("Mov. Clientes")
            End If
        Catch
            UnhandledExceptionHandler()
        End Try

    End Sub

    Private Sub cboSearchMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSearchMethod.SelectedIndexChanged
        Try
            If cboSearchMethod.Text = "Mov. Clientes" Then
                frmProducts.CONN = CONN
                frmProducts.Company = Company
                controlform = True
                frmProducts.Show()
            End If
        Catch
            UnhandledExceptionHandler()
        End Try
    End Sub
    'EXECUTES WHEN THE USER LOADS THE FORM
    Private Sub frmSearchSuppliers_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            Opciones()

            Me.Text = "Clientes" 'TITLE THAT GOES IN THE FORM OBJECT
            'HIDE CRITERIA CONTROLS THAT ARE NOT IN USE
            txtCriteria3.Visible = False : txtCriteria4.Visible = False : txtCriteria5.Visible = False : txtCriteria6.Visible = False
            cboCriteria3.Visible = False : cboCriteria4.Visible = False : cboCriteria5.Visible = False : cboCriteria6.Visible = False

            cboCriteria1.ValueMember = "Desde" 'SORT OF INDEX ASSOCIATED WITH THE FIRST DROP DOWN LIST
            cboCriteria2.ValueMember = "Hasta" 'SORT OF INDEX ASSOCIATED WITH THE SECOND DROP DOWN LIST

            AddSearchMethod() 'ADD ITEMS TO RADIO BUTTON OPTIONS ON FORM
            AddCharDropDownCriteria(cboCriteria1) 'ADD ORDER CRITERIA ITEMS TO CriteriaCombo1
            AddCharDropDownCriteria(cboCriteria2) 'ADD ORDER CRITERIA ITEMS TO CriteriaCombo2

            lblCriteria1.Text = "Nº"
            lblCriteria2.Text = "" 'Borra "Hasta:" en etiqueta lblCriteria2

        Catch
            UnhandledExceptionHandler()
        End Try

    End Sub
#End Region

#Region " Funciones y Métodos"
    'FUNCTION BUILDS THE SQL STATEMENT
    Public Function BuildSQLStatement() As String

        Try


            'DECLARE VARIABLES
            Dim strSqlFrom As String
            Dim strSqlWhere As String
            Dim strSQL As String


            Dim WhereAdded As Boolean = False
            Dim objDatabase As New clsDatabase()

            'INITIALIZE VARIABLES
            strSQL = ""
            strSqlFrom = ""
            strSqlWhere = ""
            'BUILD THE FROM CLAUSE
            strSqlFrom = objDatabase.BuildSQLSelectFromClause("Clientes", Company)
            'GET SEARCH CRITERIA AND BUILD THE WHERE CLAUSE FOR EACH COMBO CRITERIA
            CheckSearchCriteria(False, cboCriteria1.Text, txtCriteria1.Text, "([No_]", strSqlWhere, WhereAdded, False, AddressOf objDatabase.BuildSQLWhereClause)

            CheckSearchCriteria(False, cboCriteria2.Text, txtCriteria2.Text, "([No_]", strSqlWhere, WhereAdded, False, AddressOf objDatabase.BuildSQLWhereClause)

            strSQL = strSqlFrom & strSqlWhere

            strWhereCriteriaSuppliers = strSqlWhere

            If controlform Then
                strWhereCriteriaProducts = frmProducts.Filtro
            End If

            'DISPOSE OF DATABSE OBJECT
            objDatabase = Nothing

            'RETURN FUNCTION WITH FINISHED SQL STATEMENT
            Return strSQL
        Catch
            UnhandledExceptionHandler()
        End Try

    End Function
    'EXECUTES WHEN THE USER CLICKS ON THE SEARCH BUTTON
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        Try

            Dim sqlCMD As String 'STRING REPRESENTING SQL COMMAND TO BE EXECUTED
            Dim objDatabase As New clsDatabase() 'CREATE NEW DATABASE OBJECT

            sqlCMD = "" 'INITIALIZE SQL COMMAND

            sqlCMD = BuildSQLStatement() 'RETURN SQL COMMAND
            dsResults = objDatabase.LoadSearchDataSet(CONN, sqlCMD) 'PASS DATABASE CONNECTION AND SQL COMMAND

            dgdResults.DataSource = dsResults 'DATA GRID

            'IF SEARCH RESULTS IN MORE THAN 0 RESULTS THEN DISPLAY DATA ELSE MESSAGEBOX "NO RESULTS"
            If dsResults.Tables("Results").Rows.Count > 0 Then    ' sólo si hay elementos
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
    'EXECUTES WHEN THE USER DOUBLE CLICKS ON ONE OF THE RECORDS IN THE DATA GRID
    Private Sub dgdResults_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgdResults.DoubleClick

        Try

        Catch
            UnhandledExceptionHandler()
        End Try

    End Sub

    Public Function LoadDataSetTmp(ByVal strConnection As String) As DataSet
        'DECLARE VARIABLES
        Dim objDatabase As New clsDatabase() 'CREATE NEW DATABASE OBJECT
        Dim ShipmentWhereAdded As Boolean = False
        'POPULATE DATAGRID

        dsDataTmp = objDatabase.PopulateDataSetTable(strConnection, "Suppliers", "SELECT [No_] , Name FROM [" & Company & "$Customer]" & strWhereCriteriaSuppliers, ShipmentWhereAdded, dsDataTmp)
        'RETURN DATASET
        Return dsDataTmp

    End Function


    Private Sub Btn_Informe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Informe.Click
        Dim Actual As String
        Dim objDatabase As New clsDatabase
        Dim Dif As Long
        Dim row As DataRow
        Dim dcKeysTmp(1) As DataColumn
        Dim dc As New DataColumn
        Dim frm As Informe
        Dim dr As SqlClient.SqlDataReader
        Dim oRpt As CrystalReport1
        Dim cnSQL As SqlClient.SqlConnection
        Dim SQLstring As String = ""
        SQLstring = BuildSQLStatement()
        dsDataTmp = LoadDataSetTmp(CONN)
        If dsDataTmp.Tables("Suppliers").Columns.Count > 2 Then
            dsDataTmp.Tables("Suppliers").Columns.Remove("EnFecha")
            dsDataTmp.Tables("Suppliers").Columns.Remove("Entre1y30")
            dsDataTmp.Tables("Suppliers").Columns.Remove("Entre30y60")
            dsDataTmp.Tables("Suppliers").Columns.Remove("Entre60y90")
            dsDataTmp.Tables("Suppliers").Columns.Remove("Masde90")
        End If
        ' Set the ColumnName(s).
        dc = New DataColumn
        dc.ColumnName = "EnFecha"
        ' Set the DataType.
        dc.DataType = System.Type.GetType("System.Double")
        ' Set the DefaultValue.
        dc.DefaultValue = "0"
        ' Add the column to the table.
        dsDataTmp.Tables("Suppliers").Columns.Add(dc)
        ' Set the ColumnName(s).
        dc = New DataColumn
        ' Set the DataType.
        dc.DataType = System.Type.GetType("System.Double")
        dc.ColumnName = "Entre1y30"
        ' Set the DefaultValue.
        dc.DefaultValue = "0"
        ' Add the column to the table.
        dsDataTmp.Tables("Suppliers").Columns.Add(dc)
        ' Set the ColumnName(s).
        dc = New DataColumn
        ' Set the DataType.
        dc.DataType = System.Type.GetType("System.Double")
        dc.ColumnName = "Entre30y60"
        ' Set the DefaultValue.
        dc.DefaultValue = "0"
        ' Add the column to the table.
        dsDataTmp.Tables("Suppliers").Columns.Add(dc)
        ' Set the ColumnName(s).
        dc = New DataColumn
        ' Set the DataType.
        dc.DataType = System.Type.GetType("System.Double")
        dc.ColumnName = "Entre60y90"
        ' Set the DefaultValue.
        dc.DefaultValue = "0"
        ' Add the column to the table.
        dsDataTmp.Tables("Suppliers").Columns.Add(dc)
        ' Set the ColumnName(s).
        dc = New DataColumn
        ' Set the DataType.
        dc.DataType = System.Type.GetType("System.Double")
        dc.ColumnName = "Masde90"
        ' Set the DefaultValue.
        dc.DefaultValue = "0"
        ' Add the column to the table.
        dsDataTmp.Tables("Suppliers").Columns.Add(dc)
        cnSQL = New SqlClient.SqlConnection(CONN)
        ' Retrieve the Suppliers from the database
        Actual = " "

        cnSQL.Open()
        Try

            If strWhereCriteriaSuppliers <> "" Then
                strWhereCriteriaSuppliers = strWhereCriteriaSuppliers.Replace(" WHERE ", " AND ")
                strWhereCriteriaSuppliers = strWhereCriteriaSuppliers.Replace("[No_]", "[Customer No_]")
            End If
            If strWhereCriteriaProducts <> "" Then
                strWhereCriteriaProducts = strWhereCriteriaProducts.Replace(" WHERE ", " AND ")
            End If

            SQLstring = " SELECT [Customer No_], [Posting Date], [Initial Entry Due Date],[Amount (LCY)], [Document Type], [Entry Type] FROM [" & Company & "$Detailed Cust_ Ledg_ Entry] WHERE ([Amount (LCY)] < 0) AND ([Document Type] = 1) AND ([Entry Type] = 2)" & strWhereCriteriaSuppliers + strWhereCriteriaProducts & " ORDER BY [Customer No_]"
            dr = objDatabase.LoadSearchDataReader(cnSQL, SQLstring)

            'set the primary key for the table - this will increase performace at little cost
            dcKeysTmp(0) = dsDataTmp.Tables("Suppliers").Columns("No_")
            dsDataTmp.Tables("Suppliers").PrimaryKey = dcKeysTmp

            'go through the datareader rows
            While dr.Read
                If Actual <> dr.GetString(0) Then
                    Actual = dr.GetString(0)
                    row = dsDataTmp.Tables("Suppliers").Rows.Find(Actual)
                End If
                'if record found in dataset, then update; else, move to the next record in the data reader
                If Not row Is Nothing Then
                    'Calculate the days difference between the Posting Date and the Initial Entry Due Date
                    Dif = DateDiff(DateInterval.Day, dr.GetDateTime(2), dr.GetDateTime(1))
                    'record found in dataset, then update


                    Select Case Dif
                        Case 91 To 10000
                            row(6) = row(6) + dr.GetDecimal(3)
                        Case 61 To 90
                            row(5) = row(5) + dr.GetDecimal(3)
                        Case 31 To 60
                            row(4) = row(4) + dr.GetDecimal(3)
                        Case 1 To 30
                            row(3) = row(3) + dr.GetDecimal(3)
                        Case Else
                            row(2) = row(2) + dr.GetDecimal(3)
                    End Select
                    '-------------------- Ends customer ledger -------------------
                End If
            End While

            dr.Close()
        Finally
            cnSQL.Close()
        End Try
        frm = New Informe()
        oRpt = New CrystalReport1()
        oRpt.SetDataSource(dsDataTmp)
        frm.CrystalReportViewer1.ReportSource = oRpt
        frm.Show()
    End Sub


#End Region
End Class
