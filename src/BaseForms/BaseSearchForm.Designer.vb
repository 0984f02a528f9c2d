Namespace Global.BaseForms

    Partial Class BaseSearchForm
        Inherits System.Windows.Forms.Form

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
        Private components As System.ComponentModel.IContainer

        Friend WithEvents cboSearchMethod As System.Windows.Forms.ComboBox
        Friend WithEvents lblCriteria1 As System.Windows.Forms.Label
        Friend WithEvents lblCriteria2 As System.Windows.Forms.Label
        Friend WithEvents lblCriteria3 As System.Windows.Forms.Label
        Friend WithEvents lblCriteria4 As System.Windows.Forms.Label
        Friend WithEvents lblCriteria5 As System.Windows.Forms.Label
        Friend WithEvents lblCriteria6 As System.Windows.Forms.Label
        Friend WithEvents cboCriteria1 As System.Windows.Forms.ComboBox
        Friend WithEvents cboCriteria2 As System.Windows.Forms.ComboBox
        Friend WithEvents cboCriteria3 As System.Windows.Forms.ComboBox
        Friend WithEvents cboCriteria4 As System.Windows.Forms.ComboBox
        Friend WithEvents cboCriteria5 As System.Windows.Forms.ComboBox
        Friend WithEvents cboCriteria6 As System.Windows.Forms.ComboBox
        Friend WithEvents txtCriteria1 As System.Windows.Forms.TextBox
        Friend WithEvents txtCriteria2 As System.Windows.Forms.TextBox
        Friend WithEvents txtCriteria3 As System.Windows.Forms.TextBox
        Friend WithEvents txtCriteria4 As System.Windows.Forms.TextBox
        Friend WithEvents txtCriteria5 As System.Windows.Forms.TextBox
        Friend WithEvents txtCriteria6 As System.Windows.Forms.TextBox
        Friend WithEvents btnSearch As System.Windows.Forms.Button
        Friend WithEvents btnClear As System.Windows.Forms.Button
        Friend WithEvents dgdResults As BaseForms.ResultsGrid

        'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
        'Puede modificarse utilizando el Diseñador de Windows Forms. 
        'No lo modifique con el editor de código.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.cboSearchMethod = New System.Windows.Forms.ComboBox
            Me.lblCriteria1 = New System.Windows.Forms.Label
            Me.lblCriteria2 = New System.Windows.Forms.Label
            Me.lblCriteria3 = New System.Windows.Forms.Label
            Me.lblCriteria4 = New System.Windows.Forms.Label
            Me.lblCriteria5 = New System.Windows.Forms.Label
            Me.lblCriteria6 = New System.Windows.Forms.Label
            Me.cboCriteria1 = New System.Windows.Forms.ComboBox
            Me.cboCriteria2 = New System.Windows.Forms.ComboBox
            Me.cboCriteria3 = New System.Windows.Forms.ComboBox
            Me.cboCriteria4 = New System.Windows.Forms.ComboBox
            Me.cboCriteria5 = New System.Windows.Forms.ComboBox
            Me.cboCriteria6 = New System.Windows.Forms.ComboBox
            Me.txtCriteria1 = New System.Windows.Forms.TextBox
            Me.txtCriteria2 = New System.Windows.Forms.TextBox
            Me.txtCriteria3 = New System.Windows.Forms.TextBox
            Me.txtCriteria4 = New System.Windows.Forms.TextBox
            Me.txtCriteria5 = New System.Windows.Forms.TextBox
            Me.txtCriteria6 = New System.Windows.Forms.TextBox
            Me.btnSearch = New System.Windows.Forms.Button
            Me.btnClear = New System.Windows.Forms.Button
            Me.dgdResults = New BaseForms.ResultsGrid
            CType(Me.dgdResults, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'cboSearchMethod
            '
            Me.cboSearchMethod.Location = New System.Drawing.Point(160, 8)
            Me.cboSearchMethod.Name = "cboSearchMethod"
            Me.cboSearchMethod.Size = New System.Drawing.Size(224, 21)
            Me.cboSearchMethod.TabIndex = 0
            '
            'lblCriteria1
            '
            Me.lblCriteria1.Location = New System.Drawing.Point(8, 40)
            Me.lblCriteria1.Name = "lblCriteria1"
            Me.lblCriteria1.Size = New System.Drawing.Size(144, 21)
            Me.lblCriteria1.Text = "Desde:"
            '
            'lblCriteria2
            '
            Me.lblCriteria2.Location = New System.Drawing.Point(8, 68)
            Me.lblCriteria2.Name = "lblCriteria2"
            Me.lblCriteria2.Size = New System.Drawing.Size(144, 21)
            Me.lblCriteria2.Text = "Hasta:"
            '
            'lblCriteria3
            '
            Me.lblCriteria3.Location = New System.Drawing.Point(8, 96)
            Me.lblCriteria3.Name = "lblCriteria3"
            Me.lblCriteria3.Size = New System.Drawing.Size(144, 21)
            '
            'lblCriteria4
            '
            Me.lblCriteria4.Location = New System.Drawing.Point(8, 124)
            Me.lblCriteria4.Name = "lblCriteria4"
            Me.lblCriteria4.Size = New System.Drawing.Size(144, 21)
            '
            'lblCriteria5
            '
            Me.lblCriteria5.Location = New System.Drawing.Point(8, 152)
            Me.lblCriteria5.Name = "lblCriteria5"
            Me.lblCriteria5.Size = New System.Drawing.Size(144, 21)
            '
            'lblCriteria6
            '
            Me.lblCriteria6.Location = New System.Drawing.Point(8, 180)
            Me.lblCriteria6.Name = "lblCriteria6"
            Me.lblCriteria6.Size = New System.Drawing.Size(144, 21)
            '
            'cboCriteria1
            '
            Me.cboCriteria1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cboCriteria1.Location = New System.Drawing.Point(160, 40)
            Me.cboCriteria1.Name = "cboCriteria1"
            Me.cboCriteria1.Size = New System.Drawing.Size(96, 21)
            Me.cboCriteria1.TabIndex = 1
            '
            'cboCriteria2
            '
            Me.cboCriteria2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cboCriteria2.Location = New System.Drawing.Point(160, 68)
            Me.cboCriteria2.Name = "cboCriteria2"
            Me.cboCriteria2.Size = New System.Drawing.Size(96, 21)
            Me.cboCriteria2.TabIndex = 3
            '
            'cboCriteria3
            '
            Me.cboCriteria3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cboCriteria3.Location = New System.Drawing.Point(160, 96)
            Me.cboCriteria3.Name = "cboCriteria3"
            Me.cboCriteria3.Size = New System.Drawing.Size(96, 21)
            Me.cboCriteria3.TabIndex = 5
            '
            'cboCriteria4
            '
            Me.cboCriteria4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cboCriteria4.Location = New System.Drawing.Point(160, 124)
            Me.cboCriteria4.Name = "cboCriteria4"
            Me.cboCriteria4.Size = New System.Drawing.Size(96, 21)
            Me.cboCriteria4.TabIndex = 7
            '
            'cboCriteria5
            '
            Me.cboCriteria5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cboCriteria5.Location = New System.Drawing.Point(160, 152)
            Me.cboCriteria5.Name = "cboCriteria5"
            Me.cboCriteria5.Size = New System.Drawing.Size(96, 21)
            Me.cboCriteria5.TabIndex = 9
            '
            'cboCriteria6
            '
            Me.cboCriteria6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cboCriteria6.Location = New System.Drawing.Point(160, 180)
            Me.cboCriteria6.Name = "cboCriteria6"
            Me.cboCriteria6.Size = New System.Drawing.Size(96, 21)
            Me.cboCriteria6.TabIndex = 11
            '
            'txtCriteria1
            '
            Me.txtCriteria1.Location = New System.Drawing.Point(264, 40)
            Me.txtCriteria1.Name = "txtCriteria1"
            Me.txtCriteria1.Size = New System.Drawing.Size(120, 20)
            Me.txtCriteria1.TabIndex = 2
            '
            'txtCriteria2
            '
            Me.txtCriteria2.Location = New System.Drawing.Point(264, 68)
            Me.txtCriteria2.Name = "txtCriteria2"
            Me.txtCriteria2.Size = New System.Drawing.Size(120, 20)
            Me.txtCriteria2.TabIndex = 4
            '
            'txtCriteria3
            '
            Me.txtCriteria3.Location = New System.Drawing.Point(264, 96)
            Me.txtCriteria3.Name = "txtCriteria3"
            Me.txtCriteria3.Size = New System.Drawing.Size(120, 20)
            Me.txtCriteria3.TabIndex = 6
            '
            'txtCriteria4
            '
            Me.txtCriteria4.Location = New System.Drawing.Point(264, 124)
            Me.txtCriteria4.Name = "txtCriteria4"
            Me.txtCriteria4.Size = New System.Drawing.Size(120, 20)
            Me.txtCriteria4.TabIndex = 8
            '
            'txtCriteria5
            '
            Me.txtCriteria5.Location = New System.Drawing.Point(264, 152)
            Me.txtCriteria5.Name = "txtCriteria5"
            Me.txtCriteria5.Size = New System.Drawing.Size(120, 20)
            Me.txtCriteria5.TabIndex = 10
            '
            'txtCriteria6
            '
            Me.txtCriteria6.Location = New System.Drawing.Point(264, 180)
            Me.txtCriteria6.Name = "txtCriteria6"
            Me.txtCriteria6.Size = New System.Drawing.Size(120, 20)
            Me.txtCriteria6.TabIndex = 12
            '
            'btnSearch
            '
            Me.btnSearch.Location = New System.Drawing.Point(392, 40)
            Me.btnSearch.Name = "btnSearch"
            Me.btnSearch.TabIndex = 13
            Me.btnSearch.Text = "Buscar"
            '
            'btnClear
            '
            Me.btnClear.Location = New System.Drawing.Point(392, 72)
            Me.btnClear.Name = "btnClear"
            Me.btnClear.TabIndex = 14
            Me.btnClear.Text = "Limpiar"
            '
            'dgdResults
            '
            Me.dgdResults.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.dgdResults.DataMember = ""
            Me.dgdResults.HeaderForeColor = System.Drawing.SystemColors.ControlText
            Me.dgdResults.Location = New System.Drawing.Point(8, 264)
            Me.dgdResults.Name = "dgdResults"
            Me.dgdResults.ReadOnly = True
            Me.dgdResults.Size = New System.Drawing.Size(472, 228)
            Me.dgdResults.TabIndex = 15
            '
            'BaseSearchForm
            '
            Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
            Me.ClientSize = New System.Drawing.Size(488, 500)
            Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtCriteria6, Me.txtCriteria5, Me.txtCriteria4, Me.txtCriteria3, Me.txtCriteria2, Me.txtCriteria1, Me.cboCriteria6, Me.cboCriteria5, Me.cboCriteria4, Me.cboCriteria3, Me.cboCriteria2, Me.cboCriteria1, Me.lblCriteria6, Me.lblCriteria5, Me.lblCriteria4, Me.lblCriteria3, Me.lblCriteria2, Me.lblCriteria1, Me.dgdResults, Me.btnClear, Me.btnSearch, Me.cboSearchMethod})
            Me.Name = "BaseSearchForm"
            Me.Text = "Búsqueda"
            CType(Me.dgdResults, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)

        End Sub

    End Class

End Namespace
