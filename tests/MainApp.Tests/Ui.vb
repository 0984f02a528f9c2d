Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's windows as a user would: clicks, and the modal windows they open.
''' </summary>
Friend Module Ui

    ''' <summary>
    ''' Runs action; each modal window opened meanwhile is handed to onModal (a message box only
    ''' records its text) and then closed. Returns the texts of the message boxes.
    ''' </summary>
    Function Run(ByVal action As Action, Optional ByVal onModal As Action(Of Form) = Nothing) As List(Of String)
        Dim messages As New List(Of String)
        Dim handled As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   ' Stopped while a window is handled, whose own clicks may open others.
                                   timer.Stop()
                                   For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                       If frm.Modal AndAlso frm.Visible AndAlso handled.Add(frm) Then
                                           Dim text As FieldInfo = frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                           If text IsNot Nothing Then
                                               messages.Add(CStr(text.GetValue(frm)).Trim())
                                           ElseIf onModal IsNot Nothing Then
                                               onModal(frm)
                                           End If
                                           frm.Close()
                                       End If
                                   Next
                                   timer.Start()
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return messages
    End Function

    Function Click(ByVal button As Button, Optional ByVal onModal As Action(Of Form) = Nothing) As List(Of String)
        Return Run(AddressOf button.PerformClick, onModal)
    End Function

    Sub ClickLink(ByVal link As LinkLabel)
        Dim onLinkClicked As MethodInfo = GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance)
        onLinkClicked.Invoke(link, New Object() {New LinkLabelLinkClickedEventArgs(link.Links(0))})
    End Sub

    ''' <summary>
    ''' The last window of type T that the program opened.
    ''' </summary>
    Function Opened(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    Function Controls(Of T As Control)(ByVal parent As Control) As IEnumerable(Of T)
        Return parent.Controls.OfType(Of T)()
    End Function

    Function ResultRows(ByVal grid As DataGrid) As DataRow()
        Return CType(grid.DataSource, DataSet).Tables("Results").Select()
    End Function

    Function ReportText(ByVal informe As MainApp.Informe) As String
        Return informe.CrystalReportViewer1.Text
    End Function

    Sub CloseAll()
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
            frm.Close()
        Next
    End Sub

End Module
