Partial Public Class LoginForm
    Inherits System.Windows.Forms.Form

    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents Login As System.Windows.Forms.Form
    Private WithEvents txtName As System.Windows.Forms.TextBox
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents txtPassword As System.Windows.Forms.TextBox
    Private WithEvents txtDatabase As System.Windows.Forms.TextBox
    Private WithEvents txtSQLServer As System.Windows.Forms.TextBox
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents label3 As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.Container

    Public Sub Dispose()
        MyBase.Dispose()
        components.Dispose()
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.label4 = New System.Windows.Forms.Label
        Me.label1 = New System.Windows.Forms.Label
        Me.label3 = New System.Windows.Forms.Label
        Me.label2 = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.txtSQLServer = New System.Windows.Forms.TextBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.txtDatabase = New System.Windows.Forms.TextBox
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(8, 88)
        Me.label4.Text = "SQL Server"
        Me.label4.Size = New System.Drawing.Size(88, 16)
        Me.label4.TabIndex = 9
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(8, 16)
        Me.label1.Text = "User Name"
        Me.label1.Size = New System.Drawing.Size(88, 16)
        Me.label1.TabIndex = 6
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(8, 64)
        Me.label3.Text = "Database"
        Me.label3.Size = New System.Drawing.Size(88, 16)
        Me.label3.TabIndex = 8
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(8, 40)
        Me.label2.Text = "Password"
        Me.label2.Size = New System.Drawing.Size(88, 16)
        Me.label2.TabIndex = 7
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(112, 8)
        Me.txtName.Text = "sa"
        Me.txtName.TabIndex = 2
        Me.txtName.Size = New System.Drawing.Size(152, 20)
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(112, 32)
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.TabIndex = 3
        Me.txtPassword.Size = New System.Drawing.Size(152, 20)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(112, 104)
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        '
        'txtSQLServer
        '
        Me.txtSQLServer.Location = New System.Drawing.Point(112, 80)
        Me.txtSQLServer.TabIndex = 5
        Me.txtSQLServer.Size = New System.Drawing.Size(152, 20)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(192, 104)
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        '
        'txtDatabase
        '
        Me.txtDatabase.Location = New System.Drawing.Point(112, 56)
        Me.txtDatabase.TabIndex = 4
        Me.txtDatabase.Size = New System.Drawing.Size(152, 20)
        '
        'LoginForm
        '
        Me.Text = "Login"
        Me.MaximizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MinimizeBox = False
        Me.ClientSize = New System.Drawing.Size(274, 135)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.txtSQLServer)
        Me.Controls.Add(Me.txtDatabase)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        AddHandler Me.cmdCancel.Click, AddressOf Me.cmdCancel_Click
        AddHandler Me.cmdOK.Click, AddressOf Me.cmdOK_Click

    End Sub

End Class
