Imports System.IO
Imports MainApp

''' <summary>
''' Connection settings, built-in reports, a report from a file, support and links.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' This Form1 is outside the Erp collection, so it gets no database fixture. The constructor
    ''' only fills the settings fields, and tests that need the settings applied click Button2
    ''' themselves.
    ''' </summary>
    Private ReadOnly frm As New Form1

    Public Sub New()
        frm.Show()
        frm.serverNameTxT.Text = "localhost"
        frm.dbNameTxT.Text = "erp"
        frm.userNameTxT.Text = "sa"
        frm.passwordTxT.Text = "clave"
        frm.CompanyTxT1.Text = "CRONUS España S.A."
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub

    ''' <summary>
    ''' Each table's location, in the order the report lists its tables.
    ''' </summary>
    Private Shared Function Locations(ByVal rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument) As String()
        Return rpt.Database.Tables.Select(Function(t) t.Location).ToArray()
    End Function

    <Fact>
    Public Sub ApplyingSettingsPointsEveryReportTableAtTheCompanyTables()
        ' Applying the settings shows a single message box, the confirmation.
        Assert.Equal({"Configuración actualizada"}, Click(frm.Button2))

        ' Database, dbo schema, then the typed company name with its dots turned into underscores,
        ' and a dollar sign before each table name.
        Const co As String = "erp.dbo.CRONUS España S_A_$"
        Assert.Equal({co & "Vendor", co & "Company Information", co & "Detailed Vendor Ledg_ Entry"}, Locations(frm.rep))
        Assert.Equal({co & "Customer", co & "Company Information", co & "Detailed Cust_ Ledg_ Entry"}, Locations(frm.rep1))
        Assert.Equal({co & "Company Information", co & "Item Ledger Entry"}, Locations(frm.rep2))
        Assert.Equal({co & "Company Information", co & "Item Ledger Entry"}, Locations(frm.rep3))
        ' Tables(1) is the second table, Item Ledger Entry according to the assert above, and its
        ' logon carries the four typed values.
        Dim info As CrystalDecisions.Shared.ConnectionInfo = frm.rep3.Database.Tables(1).LogOnInfo.ConnectionInfo
        Assert.Equal({"localhost", "erp", "sa", "clave"}, {info.ServerName, info.DatabaseName, info.UserID, info.Password})
    End Sub

    <Fact>
    Public Sub IntegratedSecurityLeavesUserAndPasswordOutOfTheSearchConnection()
        ' Checked before applying, so the search opened afterwards uses integrated security in
        ' place of a user and password.
        frm.CheckBox1.Checked = True
        Click(frm.Button2)
        ' Entry 4 opens the item search, whose CONN holds the connection string it was given.
        frm.ComboBox1.SelectedIndex = 4
        Click(frm.Button1)

        Assert.Equal("data source=localhost;initial catalog=erp;integrated security=SSPI", Opened(Of frmSearchProductos)().CONN)
    End Sub

    <Fact>
    Public Sub EachBuiltInReportOpensWithItsTablesAndLogon()
        Click(frm.Button2)
        Dim expected()() As String = {
            New String() {"compras_productos", "Item Ledger Entry: erp.dbo.CRONUS España S_A_$Item Ledger Entry (servidor localhost, base de datos erp, usuario sa)"},
            New String() {"ventas_productos", "Company Information: erp.dbo.CRONUS España S_A_$Company Information (servidor localhost"},
            New String() {"Evolución_compras", "Vendor: erp.dbo.CRONUS España S_A_$Vendor (servidor localhost"},
            New String() {"Evolución_vtas", "Detailed Cust_ Ledg_ Entry: erp.dbo.CRONUS España S_A_$Detailed Cust_ Ledg_ Entry (servidor"}}
        ' Entries 0 to 3 open the four built-in reports. Each expected pair gives the report name
        ' and the start of one table's line, which is enough to show that the location and logon
        ' reached every report.
        For i As Integer = 0 To 3
            frm.ComboBox1.SelectedIndex = i
            Click(frm.Button1)
            ' Reports from earlier turns stay open until Dispose, so the last open window of this
            ' type is the one this turn opened.
            Dim text As String = ReportText(Opened(Of Informe)())
            Assert.StartsWith("Informe: " & expected(i)(0), text)
            Assert.Contains(expected(i)(1), text)
        Next
    End Sub

    <Fact>
    Public Sub AReportPickedFromAFileIsShownByItsName()
        ' An empty file is enough, because only the name the viewer shows is checked.
        Dim file As String = Path.Combine(Path.GetTempPath(), "ventas2024.rpt")
        IO.File.WriteAllText(file, "")
        ' The picker is modal, so Run hands it to this callback. The name goes into its plain
        ' ComboBox (exact type, empty text), and Open confirms it.
        Click(frm.btnSelectReport, Sub(dialog)
                                       Controls(Of ComboBox)(dialog).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.Text = "").Text = file
                                       Controls(Of Button)(dialog).First(Function(b) b.Text = "Open").PerformClick()
                                   End Sub)

        Assert.StartsWith("Informe: " & file, ReportText(Opened(Of Informe)()))
    End Sub

    <Fact>
    Public Sub SupportShowsTheVendorContact()
        Dim shown As Form = Nothing
        ' Soporte reaches onModal only because it is a modal window without a msgbox_text field,
        ' which Run would read as a message box.
        Click(frm.Button3, Sub(dialog) shown = dialog)

        Assert.IsType(Of Soporte)(shown)
        Dim text As String = String.Join(" ", shown.Controls.Cast(Of Control).Select(Function(c) c.Text))
        Assert.Contains("www.vendor-site.example", text)
        Assert.Contains("info@vendor-site.example", text)
    End Sub

    <Fact>
    Public Sub LinksHandTheWebAddressAndTheManualToTheDesktopOpener()
        ' A uniquely named folder holds a shell script called xdg-open that appends its first
        ' argument to opened.txt. Putting the folder first in PATH makes the link handling reach
        ' this script.
        Dim bin As String = Path.Combine(Path.GetTempPath(), "opener" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(bin)
        Dim opened As String = Path.Combine(bin, "opened.txt")
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & opened & """" & vbLf)
        ' Waits for chmod so the script is executable before any link is clicked.
        Process.Start("chmod", "+x """ & Path.Combine(bin, "xdg-open") & """").WaitForExit()
        Dim searchPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", bin & ":" & searchPath)
        Try
            ClickLink(frm.LinkLabel1)
            ClickLink(frm.LinkLabel3)
            ClickLink(frm.LinkLabel2)
            ' The opener runs as a separate process, so its lines may arrive late. The loop waits
            ' up to ten seconds for all three.
            Dim deadline As Date = Now.AddSeconds(10)
            While (Not File.Exists(opened) OrElse File.ReadAllLines(opened).Length < 3) AndAlso Now < deadline
                Threading.Thread.Sleep(50)
            End While
        Finally
            ' Restored in Finally so that a failing click does not leave later tests with the
            ' altered search path.
            Environment.SetEnvironmentVariable("PATH", searchPath)
        End Try

        Dim lines As String() = File.ReadAllLines(opened)
        ' LinkLabel1 and LinkLabel3 both open the web address. LinkLabel2 passes the manual's file
        ' name, which must also exist in the working directory.
        Assert.Equal(2, lines.Count(Function(l) l = "http://www.vendor-site.example"))
        Assert.Contains("Manual Simplify-doc360.pdf", lines)
        Assert.True(File.Exists("Manual Simplify-doc360.pdf"), "el manual está junto al programa")
    End Sub

End Class
