Namespace Global.BaseForms

    ''' <summary>
    ''' Builds one condition of a search from its field, comparison and value.
    ''' </summary>
    Public Delegate Function SQLWhereClauseBuilder(ByVal strField As String, ByVal strComparison As String, ByVal strValue As String, ByVal blnOperator As Boolean) As String

    ''' <summary>
    ''' The results grid. Expand(-1) expands every row, as the forms ask after each search: Mono's
    ''' DataGrid takes -1 for a row number and fails.
    ''' </summary>
    Public Class ResultsGrid
        Inherits DataGrid

        Public Shadows Sub Expand(ByVal row As Integer)
            If row <> -1 Then
                MyBase.Expand(row)
                Exit Sub
            End If
            For i As Integer = 0 To BindingContext(DataSource, DataMember).Count - 1
                MyBase.Expand(i)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Base of the search forms: six rows of criteria (label, comparison, value), the search-method
    ''' list, the search and clear buttons and the results grid.
    ''' </summary>
    Public Class BaseSearchForm

        Protected dsResults As DataSet
        ' The WHERE text of the last search, kept for the reports of the derived forms.
        Protected strWhereCriteriaSuppliers As String = ""
        Protected strWhereCriteriaProducts As String = ""

        Public Sub New()
            MyBase.New()

            'El Diseñador de Windows Forms requiere esta llamada.
            InitializeComponent()
        End Sub

        ''' <summary>
        ''' Tells the user the error caught by the caller's Catch, which Err holds.
        ''' </summary>
        Protected Sub UnhandledExceptionHandler()
            MsgBox("Se ha producido un error: " & Err.Description, MsgBoxStyle.Critical, Me.Text)
        End Sub

        ''' <summary>
        ''' The search methods are the entries the form has added: only those can be chosen.
        ''' </summary>
        Protected Sub AddSearchMethod()
            cboSearchMethod.DropDownStyle = ComboBoxStyle.DropDownList
        End Sub

        Protected Sub AddCharDropDownCriteria(ByVal cboCriteria As ComboBox)
            FillCriteria(cboCriteria, clsDatabase.CharComparisons)
        End Sub

        Protected Sub AddNumericDropDownCriteria(ByVal cboCriteria As ComboBox)
            FillCriteria(cboCriteria, clsDatabase.OperatorComparisons)
        End Sub

        Private Sub FillCriteria(ByVal cboCriteria As ComboBox, ByVal comparisons() As String)
            cboCriteria.Items.Clear()
            cboCriteria.Items.AddRange(comparisons)
            cboCriteria.SelectedIndex = 0
        End Sub

        ''' <summary>
        ''' Appends one condition to strWhere when strValue is not empty: the first after " WHERE ",
        ''' each next after " AND ". The field name opens a parenthesis ("([No_]") that is closed here.
        ''' Numeric and date criteria take their comparison from the operators; dates come as
        ''' yyyy-MM-dd.
        ''' </summary>
        Protected Sub CheckSearchCriteria(ByVal blnNumeric As Boolean, ByVal strComparison As String, ByVal strValue As String, ByVal strField As String, ByRef strWhere As String, ByRef blnWhereAdded As Boolean, ByVal blnDate As Boolean, ByVal BuildWhereClause As SQLWhereClauseBuilder)
            If strValue Is Nothing OrElse strValue.Trim() = "" Then Exit Sub
            If blnWhereAdded Then
                strWhere &= " AND "
            Else
                strWhere &= " WHERE "
            End If
            strWhere &= BuildWhereClause(strField, strComparison, strValue.Trim(), blnNumeric Or blnDate) & ")"
            blnWhereAdded = True
        End Sub

        Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
            For Each txtCriteria As TextBox In New TextBox() {txtCriteria1, txtCriteria2, txtCriteria3, txtCriteria4, txtCriteria5, txtCriteria6}
                txtCriteria.Text = ""
            Next
            dsResults = Nothing
            dgdResults.DataSource = Nothing
        End Sub

    End Class

End Namespace
