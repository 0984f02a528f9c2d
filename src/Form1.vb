' Main window that points four built-in Crystal Reports at a database server and company chosen by
' the user, then opens them or the search forms. Button2_Click builds a connection string and, for
' each report, rewrites the logon and the Location of its tables by position, prefixing each table
' name with the database, the dbo schema and the company text. The four report objects and the
' company and connection fields are shared form state. Button2 must therefore run before
' AbrirFormEjecucion for the reports and search forms to use the chosen settings. Other handlers
' load a report file picked from disk, open a support dialog, or pass links and a manual to the
' desktop.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports BaseForms
Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

    Public Sub New()
        MyBase.New()
        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' The report objects are created once with the form. Button2_Click reconfigures these same
    ''' instances, and AbrirFormEjecucion hands them to the viewers, so the logon changes carry over
    ''' to every viewer opened later.
    ''' </summary>
    Public rep As New Evolución_compras
    Public rep1 As New Evolución_vtas
    Public rep2 As New compras_productos
    Public rep3 As New ventas_productos
    ''' <summary>
    ''' Company name with dots turned into underscores, used as the table-name prefix; it stays
    ''' Nothing until Button2_Click runs.
    ''' </summary>
    Private CompanyTxT As String
    ''' <summary>
    ''' Connection string built by Button2_Click and passed only to the search forms; the reports
    ''' get their logon separately.
    ''' </summary>
    Private connexion As String

#End Region

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        AbrirFormEjecucion()
    End Sub

    ''' <summary>
    ''' Opens the entry chosen in ComboBox1. Items 0 to 3 show reports, item 4 opens the item
    ''' search and item 5 the customer search. No selection opens nothing.
    ''' </summary>
    Sub AbrirFormEjecucion()
        ' A new viewer and both search forms are built on every call, although at most one of them
        ' is shown.
        Dim frminforme As New Informe
        Dim sups As New frmSearchSuppliers
        Dim items As New frmSearchProductos

        ' The indexes do not follow field order: 0 shows rep2, 1 shows rep3, 2 shows rep and 3
        ' shows rep1.
        If ComboBox1.SelectedIndex = 0 Then
            frminforme.CrystalReportViewer1.ReportSource = rep2
            frminforme.Show()
        End If
        If ComboBox1.SelectedIndex = 1 Then
            frminforme.CrystalReportViewer1.ReportSource = rep3
            frminforme.Show()
        End If
        If ComboBox1.SelectedIndex = 2 Then
            frminforme.CrystalReportViewer1.ReportSource = rep
            frminforme.Show()
        End If
        If ComboBox1.SelectedIndex = 3 Then
            frminforme.CrystalReportViewer1.ReportSource = rep1
            frminforme.Show()
        End If
        If ComboBox1.SelectedIndex = 4 Then
            ' Before Button2_Click has run, both connexion and CompanyTxT are still Nothing here.
            items.CONN = connexion
            items.Company = CompanyTxT
            items.Show()
        End If
        If ComboBox1.SelectedIndex = 5 Then
            sups.CONN = connexion
            sups.Company = CompanyTxT
            sups.Show()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim myTables As Tables
        Dim myTable As Table
        Dim myConnectionInfo As New TableLogOnInfo
        Dim i As Short
        ' For example, a company text of "A.B" becomes "A_B", so with database "DB" the first
        ' table of rep is pointed at "DB.dbo.A_B$Vendor".
        CompanyTxT = CompanyTxT1.Text.Replace(".", "_")

        ' Checked means Windows authentication, and the user and password boxes are left out;
        ' unchecked puts them into the string.
        If CheckBox1.Checked Then
            connexion = "data source=" & serverNameTxT.Text & ";initial catalog=" & dbNameTxT.Text & ";integrated security=SSPI"
        Else
            connexion = "data source=" & serverNameTxT.Text & ";initial catalog=" & dbNameTxT.Text & ";user id=" & userNameTxT.Text & ";password=" & passwordTxT.Text
        End If

        ' i is the 1-based position of the table in the report, and it alone decides which company
        ' table each one maps to.
        i = 1
        'Informes de compras y ventas
        myTables = rep.Database.Tables
        For Each myTable In myTables
            ' The table's existing LogOnInfo is reused, so only server, database, user and
            ' password are overridden. The user and password are set even when CheckBox1 selects
            ' Windows authentication.
            myConnectionInfo = myTable.LogOnInfo
            myConnectionInfo.ConnectionInfo.ServerName = serverNameTxT.Text
            myConnectionInfo.ConnectionInfo.DatabaseName = dbNameTxT.Text
            myConnectionInfo.ConnectionInfo.UserID = userNameTxT.Text
            myConnectionInfo.ConnectionInfo.Password = passwordTxT.Text

            myTable.ApplyLogOnInfo(myConnectionInfo)

            Try
                If i = 1 Then
                    myTable.Location = dbNameTxT.Text & ".dbo." & CompanyTxT & "$Vendor"
                End If
                If i = 2 Then
                    myTable.Location = dbNameTxT.Text & ".dbo." & CompanyTxT & "$Company Information"
                End If

                ' Tables after the third keep their original Location.
                If i = 3 Then myTable.Location = dbNameTxT.Text & ".dbo." & CompanyTxT & "$Detailed Vendor Ledg_ Entry"
            Catch
                MessageBox.Show("Error al conectarse a la base de datos.")
                Exit Sub
            End Try

            ' The same values are applied again once Location has changed, so both ApplyLogOnInfo
            ' calls use identical credentials.
            myConnectionInfo.ConnectionInfo.ServerName = serverNameTxT.Text
            myConnectionInfo.ConnectionInfo.DatabaseName = dbNameTxT.Text
            myConnectionInfo.ConnectionInfo.UserID = userNameTxT.Text
            myConnectionInfo.ConnectionInfo.Password = passwordTxT.Text
            myTable.ApplyLogOnInfo(myConnectionInfo)
            i += 1
        Next

        i = 1
        ' Same pattern for rep1, mapping positions 1 to 3 to the customer, company information and
        ' customer ledger tables.
        myTables = rep1.Database.Tables
        For Each myTable In myTables
            myConnectionInfo = myTable.LogOnInfo
            myConnectionInfo.ConnectionInfo.ServerName = serverNameTxT.Text
            myConnectionInfo.ConnectionInfo.DatabaseName = dbNameTxT.Text
            myConnectionInfo.ConnectionInfo.UserID = userNameTxT.Text
            myConnectionInfo.ConnectionInfo.Password = passwordTxT.Text

            myTable.ApplyLogOnInfo(myConnectionInfo)

            Try
                If i = 1 Then
                    myTable.Location = dbNameTxT.Text & ".dbo." & CompanyTxT & "$Customer"
                End If
                If i = 2 Then
                    myTable.Location = dbNameTxT.Text & ".dbo." & CompanyTxT & "$Company Information"
                End If

                If i = 3 Then myTable.Location = dbNameTxT.Text & ".dbo." & CompanyTxT & "$Detailed Cust_ Ledg_ Entry"
            Catch
                MessageBox.Show("Error al conectarse a la base de datos.")
                Exit Sub
            End Try

            myConnectionInfo.ConnectionInfo.ServerName = serverNameTxT.Text
            myConnectionInfo.ConnectionInfo.DatabaseName = dbNameTxT.Text
            myConnectionInfo.ConnectionInfo.UserID = userNameTxT.Text
            myConnectionInfo.ConnectionInfo.Password = passwordTxT.Text
            myTable.ApplyLogOnInfo(myConnectionInfo)
            i += 1
        Next

        'Detalle productos
        i = 1
        ' In rep2 and rep3 the order is reversed: position 1 is company information and position 2
        ' the item ledger.
        myTables = rep2.Database.Tables
        For Each myTable In myTables
            myConnectionInfo = myTable.LogOnInfo
            myConnectionInfo.ConnectionInfo.ServerName = serverNameTxT.Text
            myConnectionInfo.ConnectionInfo.DatabaseName = dbNameTxT.Text
            myConnectionInfo.ConnectionInfo.UserID = userNameTxT.Text
            myConnectionInfo.ConnectionInfo.Password = passwordTxT.Text

            myTable.ApplyLogOnInfo(myConnectionInfo)

            Try
                If i = 2 Then
                    myTable.Location = dbNameTxT.Text & ".dbo." & CompanyTxT & "$Item Ledger Entry"
                End If
                If i = 1 Then
                    myTable.Location = dbNameTxT.Text & ".dbo." & CompanyTxT & "$Company Information"
                End If
            Catch
                MessageBox.Show("Error al conectarse a la base de datos.")
                Exit Sub
            End Try

            myConnectionInfo.ConnectionInfo.ServerName = serverNameTxT.Text
            myConnectionInfo.ConnectionInfo.DatabaseName = dbNameTxT.Text
            myConnectionInfo.ConnectionInfo.UserID = userNameTxT.Text
            myConnectionInfo.ConnectionInfo.Password = passwordTxT.Text
            myTable.ApplyLogOnInfo(myConnectionInfo)
            i += 1
        Next

        i = 1
        myTables = rep3.Database.Tables
        For Each myTable In myTables
            myConnectionInfo = myTable.LogOnInfo
            myConnectionInfo.ConnectionInfo.ServerName = serverNameTxT.Text
            myConnectionInfo.ConnectionInfo.DatabaseName = dbNameTxT.Text
            myConnectionInfo.ConnectionInfo.UserID = userNameTxT.Text
            myConnectionInfo.ConnectionInfo.Password = passwordTxT.Text

            myTable.ApplyLogOnInfo(myConnectionInfo)

            Try
                If i = 2 Then
                    myTable.Location = dbNameTxT.Text & ".dbo." & CompanyTxT & "$Item Ledger Entry"
                End If
                If i = 1 Then
                    myTable.Location = dbNameTxT.Text & ".dbo." & CompanyTxT & "$Company Information"
                End If
            Catch
                MessageBox.Show("Error al conectarse a la base de datos.")
                Exit Sub
            End Try

            myConnectionInfo.ConnectionInfo.ServerName = serverNameTxT.Text
            myConnectionInfo.ConnectionInfo.DatabaseName = dbNameTxT.Text
            myConnectionInfo.ConnectionInfo.UserID = userNameTxT.Text
            myConnectionInfo.ConnectionInfo.Password = passwordTxT.Text
            myTable.ApplyLogOnInfo(myConnectionInfo)
            i += 1
        Next

        ' Shown only when all four loops finish without an error.
        MsgBox("    Configuración actualizada    ")
    End Sub

    Private Sub btnSelectReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectReport.Click
        Dim dlgFileSelect As New OpenFileDialog
        Dim frminforme As New Informe
        dlgFileSelect.Title = "Seleccionar ficheros Crystal Reports "
        ' The first filter limits the list to .rpt files, and the second lets any file be picked.
        dlgFileSelect.Filter = "Crystal Reports (*.rpt)|*.rpt|All Files (*.*)|*.*"
        dlgFileSelect.InitialDirectory = "C:\"
        Dim result As New DialogResult
        result = dlgFileSelect.ShowDialog()
        If result = DialogResult.OK Then
            ' The report is loaded from the path string, so none of the logon settings from
            ' Button2_Click apply to it.
            frminforme.CrystalReportViewer1.ReportSource = dlgFileSelect.FileName
            frminforme.Show()
        End If
    End Sub

    ''' <summary>
    ''' Hands a web address or a document to the desktop's opener. Mono's Process.Start finds
    ''' xdg-open for them but never runs it, so on Unix xdg-open is started by name.
    ''' </summary>
    Private Sub AbrirEnEscritorio(ByVal strDestino As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            ' The target is wrapped in quotes so that a name with spaces reaches xdg-open as one
            ' argument.
            System.Diagnostics.Process.Start("xdg-open", """" & strDestino & """")
        Else
            System.Diagnostics.Process.Start(strDestino)
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        AbrirEnEscritorio("http://www.vendor-site.example")
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        ' Unlike the other links, this calls Process.Start directly, without the Unix branch of
        ' AbrirEnEscritorio.
        System.Diagnostics.Process.Start("mailto:info@vendor-site.example")
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim frmSupport As New Soporte
        ' Modal, so the main form waits until the support window closes.
        frmSupport.ShowDialog()
    End Sub

    Private Sub LinkLabel2_LinkClicked_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        ' A relative file name, so it is looked up from the process's current directory.
        AbrirEnEscritorio("Manual Simplify-doc360.pdf")
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click

    End Sub

    Private Sub LinkLabel3_LinkClicked_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        AbrirEnEscritorio("http://www.vendor-site.example")
    End Sub
End Class
