Partial Class frmSearchProducts

    Friend WithEvents DataSet11 As MainApp.DataSet1
    Friend WithEvents SqlDataAdapter1 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents DataSet12 As MainApp.DataSet1
    Friend WithEvents SqlDataAdapter20 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlConnection2 As System.Data.SqlClient.SqlConnection
    Friend WithEvents SqlConnection1 As System.Data.SqlClient.SqlConnection
    Friend WithEvents SqlSelectCommand2 As System.Data.SqlClient.SqlCommand

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.Container

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.SqlDataAdapter1 = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand
        Me.SqlConnection1 = New System.Data.SqlClient.SqlConnection
        Me.DataSet12 = New MainApp.DataSet1
        Me.SqlDataAdapter20 = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlSelectCommand2 = New System.Data.SqlClient.SqlCommand
        Me.SqlConnection2 = New System.Data.SqlClient.SqlConnection
        CType(Me.dgdResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataSet12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSearch
        '
        Me.btnSearch.Visible = True
        '
        'cboSearchMethod
        '
        Me.cboSearchMethod.ItemHeight = 13
        Me.cboSearchMethod.Visible = True
        '
        'lblCriteria1
        '
        Me.lblCriteria1.Visible = True
        '
        'lblCriteria2
        '
        Me.lblCriteria2.Visible = True
        '
        'lblCriteria3
        '
        Me.lblCriteria3.Visible = True
        '
        'lblCriteria4
        '
        Me.lblCriteria4.Visible = True
        '
        'dgdResults
        '
        Me.dgdResults.AccessibleName = "DataGrid"
        Me.dgdResults.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
        Me.dgdResults.Visible = True
        '
        'lblCriteria5
        '
        Me.lblCriteria5.Visible = True
        '
        'lblCriteria6
        '
        Me.lblCriteria6.Visible = True
        '
        'cboCriteria1
        '
        Me.cboCriteria1.ItemHeight = 13
        Me.cboCriteria1.Visible = True
        '
        'txtCriteria1
        '
        Me.txtCriteria1.Visible = True
        '
        'cboCriteria2
        '
        Me.cboCriteria2.ItemHeight = 13
        Me.cboCriteria2.Visible = True
        '
        'cboCriteria3
        '
        Me.cboCriteria3.ItemHeight = 13
        Me.cboCriteria3.Visible = True
        '
        'cboCriteria4
        '
        Me.cboCriteria4.ItemHeight = 13
        Me.cboCriteria4.Visible = True
        '
        'cboCriteria5
        '
        Me.cboCriteria5.ItemHeight = 13
        Me.cboCriteria5.Visible = True
        '
        'txtCriteria6
        '
        Me.txtCriteria6.Visible = True
        '
        'cboCriteria6
        '
        Me.cboCriteria6.ItemHeight = 13
        Me.cboCriteria6.Visible = True
        '
        'txtCriteria2
        '
        Me.txtCriteria2.Visible = True
        '
        'btnClear
        '
        Me.btnClear.Visible = True
        '
        'txtCriteria3
        '
        Me.txtCriteria3.Visible = True
        '
        'txtCriteria4
        '
        Me.txtCriteria4.Visible = True
        '
        'txtCriteria5
        '
        Me.txtCriteria5.Visible = True
        '
        'SqlDataAdapter1
        '
        Me.SqlDataAdapter1.SelectCommand = Me.SqlSelectCommand1
        Me.SqlDataAdapter1.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "CRONUS España S_A_$Customer", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("No_", "No_"), New System.Data.Common.DataColumnMapping("Name", "Name"), New System.Data.Common.DataColumnMapping("Masde90", "Masde90"), New System.Data.Common.DataColumnMapping("Entre60y90", "Entre60y90"), New System.Data.Common.DataColumnMapping("Entre30y60", "Entre30y60"), New System.Data.Common.DataColumnMapping("Entre1y30", "Entre1y30"), New System.Data.Common.DataColumnMapping("EnFecha", "EnFecha")})})
        '
        'SqlSelectCommand1
        '
        Me.SqlSelectCommand1.CommandText = "SELECT No_, Name, Masde90, Entre60y90, Entre30y60, Entre1y30, EnFecha FROM [CRON" & _
        "US España S_A_$Customer] Suppliers"
        Me.SqlSelectCommand1.Connection = Me.SqlConnection1
        '
        'SqlConnection1
        '
        Me.SqlConnection1.ConnectionString = "data source=portatil\vsdotnet;initial catalog=ATTAIN;integrated security=SSPI;pe" & _
        "rsist security info=False;workstation id=PORTATIL;packet size=4096"
        '
        'DataSet12
        '
        Me.DataSet12.DataSetName = "DataSet1"
        Me.DataSet12.Locale = New System.Globalization.CultureInfo("es-ES")
        Me.DataSet12.Namespace = "http://www.tempuri.org/DataSet1.xsd"
        '
        'SqlDataAdapter20
        '
        Me.SqlDataAdapter20.SelectCommand = Me.SqlSelectCommand2
        Me.SqlDataAdapter20.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "CRONUS España S_A_$MAT", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("Nº", "Nº"), New System.Data.Common.DataColumnMapping("Descripcion", "Descripcion"), New System.Data.Common.DataColumnMapping("Fecha", "Fecha"), New System.Data.Common.DataColumnMapping("Ventas", "Ventas"), New System.Data.Common.DataColumnMapping("Cantidad", "Cantidad"), New System.Data.Common.DataColumnMapping("Evolución", "Evolución")})})
        '
        'SqlSelectCommand2
        '
        Me.SqlSelectCommand2.CommandText = "SELECT [Nº], Descripcion, Fecha, Ventas, Cantidad, Evolución FROM [CRONUS Españ" & _
        "a S_A_$MAT] Mat"
        Me.SqlSelectCommand2.Connection = Me.SqlConnection2
        '
        'SqlConnection2
        '
        Me.SqlConnection2.ConnectionString = "data source=portatil\vsdotnet;initial catalog=database;integrated security=SSPI;" & _
        "persist security info=False;workstation id=PORTATIL;packet size=4096"
        '
        'frmSearchProducts
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(480, 494)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtCriteria6, Me.txtCriteria5, Me.txtCriteria4, Me.txtCriteria3, Me.txtCriteria2, Me.cboCriteria6, Me.cboCriteria5, Me.cboCriteria4, Me.cboCriteria3, Me.cboCriteria2, Me.txtCriteria1, Me.cboCriteria1, Me.lblCriteria6, Me.lblCriteria5, Me.lblCriteria4, Me.lblCriteria3, Me.lblCriteria2, Me.lblCriteria1, Me.cboSearchMethod, Me.dgdResults, Me.btnClear, Me.btnSearch})
        Me.Name = "frmSearchProducts"
        CType(Me.dgdResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataSet12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
