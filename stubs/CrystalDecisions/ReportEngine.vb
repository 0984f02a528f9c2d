' Stand-in for the report engine (CrystalDecisions). It is not the real engine and renders no
' report: it keeps what MainApp hands to a report (its tables with their location and logon, or
' the data given with SetDataSource) and its viewer lists that as plain, read-only text.

Namespace CrystalDecisions.Shared

    Public Class ConnectionInfo
        Public Property ServerName As String = ""
        Public Property DatabaseName As String = ""
        Public Property UserID As String = ""
        Public Property Password As String = ""
    End Class

    Public Class TableLogOnInfo
        Public Property ConnectionInfo As New ConnectionInfo
    End Class

End Namespace

Namespace CrystalDecisions.CrystalReports.Engine

    ''' <summary>
    ''' A table the report reads from the database. Location starts as the table's own name.
    ''' </summary>
    Public Class Table
        Private logOn As New CrystalDecisions.Shared.TableLogOnInfo

        Public Sub New(ByVal strName As String)
            Name = strName
            Location = strName
        End Sub

        Public ReadOnly Property Name As String
        Public Property Location As String

        ''' <summary>
        ''' A copy of the table's logon: changes reach the table only through ApplyLogOnInfo.
        ''' </summary>
        Public ReadOnly Property LogOnInfo As CrystalDecisions.Shared.TableLogOnInfo
            Get
                Return CopyOf(logOn)
            End Get
        End Property

        Public Sub ApplyLogOnInfo(ByVal info As CrystalDecisions.Shared.TableLogOnInfo)
            logOn = CopyOf(info)
        End Sub

        Private Shared Function CopyOf(ByVal info As CrystalDecisions.Shared.TableLogOnInfo) As CrystalDecisions.Shared.TableLogOnInfo
            Dim copy As New CrystalDecisions.Shared.TableLogOnInfo
            copy.ConnectionInfo.ServerName = info.ConnectionInfo.ServerName
            copy.ConnectionInfo.DatabaseName = info.ConnectionInfo.DatabaseName
            copy.ConnectionInfo.UserID = info.ConnectionInfo.UserID
            copy.ConnectionInfo.Password = info.ConnectionInfo.Password
            Return copy
        End Function
    End Class

    Public Class Tables
        Inherits System.Collections.ObjectModel.Collection(Of Table)
    End Class

    Public Class Database
        Public ReadOnly Property Tables As New Tables
    End Class

    ''' <summary>
    ''' Base of the report classes: they name their database tables, in report order, to New.
    ''' </summary>
    Public Class ReportDocument
        Public ReadOnly Property Database As New Database
        Public ReadOnly Property DataSource As DataSet

        Protected Sub New(ByVal ParamArray tableNames() As String)
            For Each strName As String In tableNames
                Database.Tables.Add(New Table(strName))
            Next
        End Sub

        ''' <summary>
        ''' Keeps a copy, so the caller may change or empty its DataSet afterwards.
        ''' </summary>
        Public Sub SetDataSource(ByVal dsData As DataSet)
            _DataSource = dsData.Copy()
        End Sub
    End Class

End Namespace

Namespace CrystalDecisions.Windows.Forms

    ''' <summary>
    ''' Shows, read-only, what the report source holds: the rows of the data given to the report,
    ''' else each table with its location and logon; for a file name, the file name.
    ''' </summary>
    Public Class CrystalReportViewer
        Inherits UserControl

        Private ReadOnly txtReport As New TextBox
        Private objSource As Object

        Public Sub New()
            txtReport.Multiline = True
            txtReport.ReadOnly = True
            txtReport.TabStop = False
            txtReport.ScrollBars = ScrollBars.Both
            txtReport.WordWrap = False
            txtReport.Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericMonospace, 9)
            txtReport.Dock = DockStyle.Fill
            Controls.Add(txtReport)
        End Sub

        Public Property ActiveViewIndex As Integer

        Public Property ReportSource As Object
            Get
                Return objSource
            End Get
            Set(ByVal Value As Object)
                objSource = Value
                Text = Describe(Value)
                txtReport.Text = Text
            End Set
        End Property

        Private Shared Function Describe(ByVal objReport As Object) As String
            Dim sb As New System.Text.StringBuilder
            If TypeOf objReport Is String Then
                sb.AppendLine("Informe: " & CStr(objReport))
            ElseIf TypeOf objReport Is CrystalDecisions.CrystalReports.Engine.ReportDocument Then
                Dim rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument = objReport
                sb.AppendLine("Informe: " & rpt.GetType().Name)
                If rpt.DataSource Is Nothing Then
                    For Each tbl As CrystalDecisions.CrystalReports.Engine.Table In rpt.Database.Tables
                        Dim info As CrystalDecisions.Shared.ConnectionInfo = tbl.LogOnInfo.ConnectionInfo
                        sb.AppendLine(tbl.Name & ": " & tbl.Location & " (servidor " & info.ServerName & _
                            ", base de datos " & info.DatabaseName & ", usuario " & info.UserID & ")")
                    Next
                Else
                    For Each dt As DataTable In rpt.DataSource.Tables
                        sb.AppendLine("Tabla " & dt.TableName)
                        Dim names As New List(Of String)
                        For Each col As DataColumn In dt.Columns
                            names.Add(col.ColumnName)
                        Next
                        sb.AppendLine(String.Join(vbTab, names))
                        For Each row As DataRow In dt.Rows
                            sb.AppendLine(String.Join(vbTab, row.ItemArray))
                        Next
                    Next
                End If
            End If
            Return sb.ToString()
        End Function
    End Class

End Namespace
