Imports System.Data.SqlClient

Namespace Global.BaseForms

    ''' <summary>
    ''' Builds the statements of the searches and reads their results from the company's database.
    ''' </summary>
    Public Class clsDatabase

        ' Comparisons offered for text criteria and, as operators, for numbers and dates.
        Friend Shared ReadOnly CharComparisons() As String = {"=", "Empieza por", "Contiene", "<>"}
        Friend Shared ReadOnly OperatorComparisons() As String = {"=", ">=", "<=", ">", "<", "<>"}

        ''' <summary>
        ''' The SELECT ... FROM of a search over the tables of the company prefix strCompany.
        ''' </summary>
        Public Function BuildSQLSelectFromClause(ByVal strSearch As String, ByVal strCompany As String) As String
            Dim strPrefix As String = "[" & Replace(strCompany, "]", "]]") & "$"
            Select Case strSearch
                Case "Productos"
                    Return "SELECT [No_], [Description] FROM " & strPrefix & "Item]"
                Case "MovProductos"
                    Return "SELECT [Item No_], [Posting Date], [Entry Type], [Quantity] FROM " & strPrefix & "Item Ledger Entry]"
                Case "Clientes"
                    Return "SELECT [No_], [Name] FROM " & strPrefix & "Customer]"
                Case "Mov. Clientes"
                    Return "SELECT [Customer No_], [Posting Date], [Document Type], [Amount (LCY)] FROM " & strPrefix & "Detailed Cust_ Ledg_ Entry]"
                Case Else
                    Throw New ArgumentException("Búsqueda desconocida: " & strSearch)
            End Select
        End Function

        ''' <summary>
        ''' One condition, without the closing parenthesis. The WHERE text is appended to other SQL
        ''' and rewritten by the forms, so the value is a quoted literal with its quotes doubled.
        ''' </summary>
        Public Function BuildSQLWhereClause(ByVal strField As String, ByVal strComparison As String, ByVal strValue As String, ByVal blnOperator As Boolean) As String
            Dim strText As String = strValue.Replace("'", "''")
            If Not blnOperator Then
                If strComparison = "Empieza por" Then Return strField & " LIKE '" & strText & "%'"
                If strComparison = "Contiene" Then Return strField & " LIKE '%" & strText & "%'"
            End If
            If Array.IndexOf(OperatorComparisons, strComparison) < 0 Then strComparison = "="
            Return strField & " " & strComparison & " '" & strText & "'"
        End Function

        ''' <summary>
        ''' Runs strSQL and returns its rows in the table "Results".
        ''' </summary>
        Public Function LoadSearchDataSet(ByVal strConnection As String, ByVal strSQL As String) As DataSet
            Return PopulateDataSetTable(strConnection, "Results", strSQL, False, New DataSet)
        End Function

        ''' <summary>
        ''' A reader over strSQL on the open connection cnSearch.
        ''' </summary>
        Public Function LoadSearchDataReader(ByVal cnSearch As SqlConnection, ByVal strSQL As String) As SqlDataReader
            Dim cmSearch As New SqlCommand(strSQL, cnSearch)
            Return cmSearch.ExecuteReader()
        End Function

        ''' <summary>
        ''' Fills the table strTable of dsData with the rows of strSQL. Unless blnAppend, the rows it
        ''' held are removed first; its columns and key stay.
        ''' </summary>
        Public Function PopulateDataSetTable(ByVal strConnection As String, ByVal strTable As String, ByVal strSQL As String, ByVal blnAppend As Boolean, ByVal dsData As DataSet) As DataSet
            If Not blnAppend AndAlso dsData.Tables.Contains(strTable) Then dsData.Tables(strTable).Clear()
            Using cnSearch As New SqlConnection(strConnection)
                Dim daSearch As New SqlDataAdapter(strSQL, cnSearch)
                daSearch.Fill(dsData, strTable)
            End Using
            Return dsData
        End Function

    End Class

End Namespace
