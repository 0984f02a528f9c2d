<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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

    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents serverNameTxT As System.Windows.Forms.TextBox
    Friend WithEvents dbNameTxT As System.Windows.Forms.TextBox
    Friend WithEvents userNameTxT As System.Windows.Forms.TextBox
    Friend WithEvents passwordTxT As System.Windows.Forms.TextBox
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSelectReport As System.Windows.Forms.Button
    Friend WithEvents CompanyTxT1 As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.serverNameTxT = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.dbNameTxT = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.userNameTxT = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.passwordTxT = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.CompanyTxT1 = New System.Windows.Forms.TextBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.btnSelectReport = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(64, 48)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.Location = New System.Drawing.Point(80, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(360, 24)
        Me.Label7.Text = "Informes de la base de datos"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Location = New System.Drawing.Point(80, 36)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(360, 20)
        Me.LinkLabel1.TabIndex = 1
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "www.vendor-site.example"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Button2, Me.CheckBox1, Me.CompanyTxT1, Me.Label5, Me.passwordTxT, Me.Label4, Me.userNameTxT, Me.Label3, Me.dbNameTxT, Me.Label2, Me.serverNameTxT, Me.Label1})
        Me.GroupBox1.Location = New System.Drawing.Point(8, 64)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(432, 200)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Conexión"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 20)
        Me.Label1.Text = "Servidor:"
        '
        'serverNameTxT
        '
        Me.serverNameTxT.Location = New System.Drawing.Point(128, 24)
        Me.serverNameTxT.Name = "serverNameTxT"
        Me.serverNameTxT.Size = New System.Drawing.Size(288, 20)
        Me.serverNameTxT.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 20)
        Me.Label2.Text = "Base de datos:"
        '
        'dbNameTxT
        '
        Me.dbNameTxT.Location = New System.Drawing.Point(128, 52)
        Me.dbNameTxT.Name = "dbNameTxT"
        Me.dbNameTxT.Size = New System.Drawing.Size(288, 20)
        Me.dbNameTxT.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 20)
        Me.Label3.Text = "Usuario:"
        '
        'userNameTxT
        '
        Me.userNameTxT.Location = New System.Drawing.Point(128, 80)
        Me.userNameTxT.Name = "userNameTxT"
        Me.userNameTxT.Size = New System.Drawing.Size(288, 20)
        Me.userNameTxT.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 108)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 20)
        Me.Label4.Text = "Contraseña:"
        '
        'passwordTxT
        '
        Me.passwordTxT.Location = New System.Drawing.Point(128, 108)
        Me.passwordTxT.Name = "passwordTxT"
        Me.passwordTxT.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.passwordTxT.Size = New System.Drawing.Size(288, 20)
        Me.passwordTxT.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 136)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 20)
        Me.Label5.Text = "Empresa:"
        '
        'CompanyTxT1
        '
        Me.CompanyTxT1.Location = New System.Drawing.Point(128, 136)
        Me.CompanyTxT1.Name = "CompanyTxT1"
        Me.CompanyTxT1.Size = New System.Drawing.Size(288, 20)
        Me.CompanyTxT1.TabIndex = 4
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(16, 166)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(200, 24)
        Me.CheckBox1.TabIndex = 5
        Me.CheckBox1.Text = "Seguridad integrada de Windows"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(320, 166)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(96, 23)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "Aplicar"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnSelectReport, Me.Button1, Me.ComboBox1, Me.Label6})
        Me.GroupBox2.Location = New System.Drawing.Point(8, 272)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(432, 88)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Informes"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 20)
        Me.Label6.Text = "Informe:"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Items.AddRange(New Object() {"Compras por producto", "Ventas por producto", "Evolución de compras", "Evolución de ventas", "Productos", "Clientes"})
        Me.ComboBox1.Location = New System.Drawing.Point(88, 24)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(224, 21)
        Me.ComboBox1.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(320, 24)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(96, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Abrir"
        '
        'btnSelectReport
        '
        Me.btnSelectReport.Location = New System.Drawing.Point(88, 54)
        Me.btnSelectReport.Name = "btnSelectReport"
        Me.btnSelectReport.Size = New System.Drawing.Size(224, 23)
        Me.btnSelectReport.TabIndex = 2
        Me.btnSelectReport.Text = "Abrir informe desde fichero..."
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(8, 372)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(96, 23)
        Me.Button3.TabIndex = 4
        Me.Button3.Text = "Soporte"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.Location = New System.Drawing.Point(120, 376)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(128, 20)
        Me.LinkLabel2.TabIndex = 5
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Manual de usuario"
        '
        'LinkLabel3
        '
        Me.LinkLabel3.Location = New System.Drawing.Point(264, 376)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(176, 20)
        Me.LinkLabel3.TabIndex = 6
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "Visite nuestra web"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(448, 404)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.LinkLabel3, Me.LinkLabel2, Me.Button3, Me.GroupBox2, Me.GroupBox1, Me.LinkLabel1, Me.Label7, Me.PictureBox1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.Text = "Informes"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
