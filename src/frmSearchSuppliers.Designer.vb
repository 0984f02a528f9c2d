Partial Class frmSearchSuppliers
    Inherits BaseForms.BaseSearchForm

#Region " Código generado por el Diseñador de Windows Forms "

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.Container

    Friend WithEvents Btn_Informe As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Btn_Informe = New System.Windows.Forms.Button
        CType(Me.dgdResults, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'Btn_Informe
        '
        Me.Btn_Informe.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn_Informe.Location = New System.Drawing.Point(392, 232)
        Me.Btn_Informe.Name = "Btn_Informe"
        Me.Btn_Informe.TabIndex = 47
        Me.Btn_Informe.Text = "Informe"
        '
        'frmSearchSuppliers
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(488, 502)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtCriteria6, Me.txtCriteria5, Me.txtCriteria4, Me.txtCriteria3, Me.txtCriteria2, Me.cboCriteria6, Me.cboCriteria5, Me.cboCriteria4, Me.cboCriteria3, Me.cboCriteria2, Me.txtCriteria1, Me.cboCriteria1, Me.lblCriteria6, Me.lblCriteria5, Me.lblCriteria4, Me.lblCriteria3, Me.lblCriteria2, Me.lblCriteria1, Me.dgdResults, Me.btnClear, Me.btnSearch, Me.cboSearchMethod, Me.Btn_Informe})
        Me.Name = "frmSearchSuppliers"
        CType(Me.dgdResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
