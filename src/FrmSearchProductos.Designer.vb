Partial Class frmSearchProductos
    Inherits BaseForms.BaseSearchForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Btn_Informe = New System.Windows.Forms.Button
        Me.SqlDataAdapter2 = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand
        Me.SqlConnection2 = New System.Data.SqlClient.SqlConnection
        Me.DataSet21 = New MainApp.DataSet2
        CType(Me.dgdResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataSet21, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'cboSearchMethod
        '
        Me.cboSearchMethod.ItemHeight = 13
        Me.cboSearchMethod.Visible = True
        '
        'cboCriteria3
        '
        Me.cboCriteria3.ItemHeight = 13
        Me.cboCriteria3.Visible = True
        '
        'btnSearch
        '
        Me.btnSearch.Visible = True
        '
        'btnClear
        '
        Me.btnClear.Visible = True
        '
        'dgdResults
        '
        Me.dgdResults.AccessibleName = "DataGrid"
        Me.dgdResults.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
        Me.dgdResults.Visible = True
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
        'cboCriteria6
        '
        Me.cboCriteria6.ItemHeight = 13
        Me.cboCriteria6.Visible = True
        '
        'txtCriteria6
        '
        Me.txtCriteria6.Visible = True
        '
        'txtCriteria2
        '
        Me.txtCriteria2.Visible = True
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
        'lblCriteria1
        '
        Me.lblCriteria1.Visible = True
        '
        'Btn_Informe
        '
        Me.Btn_Informe.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn_Informe.Location = New System.Drawing.Point(392, 232)
        Me.Btn_Informe.Name = "Btn_Informe"
        Me.Btn_Informe.TabIndex = 48
        Me.Btn_Informe.Text = "Informe"
        '
        'SqlDataAdapter2
        '
        Me.SqlDataAdapter2.SelectCommand = Me.SqlSelectCommand1
        Me.SqlDataAdapter2.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "Mat", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("Nº", "Nº"), New System.Data.Common.DataColumnMapping("Descripcion", "Descripcion"), New System.Data.Common.DataColumnMapping("Fecha", "Fecha"), New System.Data.Common.DataColumnMapping("Ventas", "Ventas"), New System.Data.Common.DataColumnMapping("Cantidad", "Cantidad"), New System.Data.Common.DataColumnMapping("Evolución", "Evolución")})})
        '
        'SqlSelectCommand1
        '
        Me.SqlSelectCommand1.CommandText = "SELECT [Nº], Descripcion, Fecha, Ventas, Cantidad, Evolución FROM [CRONUS España" & _
        " S_A_$MAT] Mat"
        Me.SqlSelectCommand1.Connection = Me.SqlConnection2
        '
        'SqlConnection2
        '
        Me.SqlConnection2.ConnectionString = "data source=portatil\vsdotnet;initial catalog=database;integrated security=SSPI;p" & _
        "ersist security info=False;workstation id=PORTATIL;packet size=4096"
        '
        'DataSet21
        '
        Me.DataSet21.DataSetName = "DataSet2"
        Me.DataSet21.Locale = New System.Globalization.CultureInfo("es-ES")
        Me.DataSet21.Namespace = "http://www.tempuri.org/DataSet2.xsd"
        '
        'frmSearchProductos
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(488, 510)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtCriteria6, Me.txtCriteria5, Me.txtCriteria4, Me.txtCriteria3, Me.txtCriteria2, Me.cboCriteria6, Me.cboCriteria5, Me.cboCriteria4, Me.cboCriteria3, Me.cboCriteria2, Me.txtCriteria1, Me.cboCriteria1, Me.lblCriteria6, Me.lblCriteria5, Me.lblCriteria4, Me.lblCriteria3, Me.lblCriteria2, Me.lblCriteria1, Me.dgdResults, Me.btnClear, Me.btnSearch, Me.cboSearchMethod, Me.Btn_Informe})
        Me.Name = "frmSearchProductos"
        CType(Me.dgdResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataSet21, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DataSet21 As DataSet2
    Friend WithEvents SqlDataAdapter2 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents Btn_Informe As System.Windows.Forms.Button
    Friend WithEvents SqlConnection2 As System.Data.SqlClient.SqlConnection

End Class
