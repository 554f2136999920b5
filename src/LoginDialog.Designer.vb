Partial Class LoginDialog
	Inherits System.Windows.Forms.Form
	
	'Clean up the component list.
	Public Overloads Sub Dispose()
		MyBase.Dispose()
		components.Dispose()
	End Sub
	
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.Container
	
	Private WithEvents cmdOK As System.Windows.Forms.Button
	Private WithEvents openFileDialog1 As System.Windows.Forms.OpenFileDialog
	Private WithEvents cmdCancel As System.Windows.Forms.Button
	Private WithEvents button1 As System.Windows.Forms.Button
	Private WithEvents txtName As System.Windows.Forms.TextBox
	Private WithEvents button2 As System.Windows.Forms.Button
	Private WithEvents txtPassword As System.Windows.Forms.TextBox
	Private WithEvents txtDatabase As System.Windows.Forms.TextBox
	Private WithEvents txtSystemDatabase As System.Windows.Forms.TextBox
	Private WithEvents label1 As System.Windows.Forms.Label
	Private WithEvents label2 As System.Windows.Forms.Label
	Private WithEvents label3 As System.Windows.Forms.Label
	Private WithEvents label4 As System.Windows.Forms.Label
	
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.txtDatabase = New System.Windows.Forms.TextBox
		Me.cmdOK = New System.Windows.Forms.Button
		Me.openFileDialog1 = New System.Windows.Forms.OpenFileDialog
		Me.label4 = New System.Windows.Forms.Label
		Me.label1 = New System.Windows.Forms.Label
		Me.label2 = New System.Windows.Forms.Label
		Me.txtSystemDatabase = New System.Windows.Forms.TextBox
		Me.button1 = New System.Windows.Forms.Button
		Me.button2 = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.txtPassword = New System.Windows.Forms.TextBox
		Me.txtName = New System.Windows.Forms.TextBox
		Me.label3 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'txtDatabase
		'
		Me.txtDatabase.Location = New System.Drawing.Point(112, 56)
		Me.txtDatabase.Name = "txtDatabase"
		Me.txtDatabase.Size = New System.Drawing.Size(152, 20)
		Me.txtDatabase.TabIndex = 4
		Me.txtDatabase.Text = ""
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(144, 112)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(72, 24)
		Me.cmdOK.TabIndex = 0
		Me.cmdOK.Text = "OK"
		'
		'label4
		'
		Me.label4.Location = New System.Drawing.Point(8, 88)
		Me.label4.Name = "label4"
		Me.label4.Size = New System.Drawing.Size(96, 16)
		Me.label4.TabIndex = 9
		Me.label4.Text = "System Database"
		'
		'label1
		'
		Me.label1.Location = New System.Drawing.Point(8, 16)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(88, 16)
		Me.label1.TabIndex = 6
		Me.label1.Text = "User Name"
		'
		'label2
		'
		Me.label2.Location = New System.Drawing.Point(8, 40)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(88, 16)
		Me.label2.TabIndex = 7
		Me.label2.Text = "Password"
		'
		'txtSystemDatabase
		'
		Me.txtSystemDatabase.Location = New System.Drawing.Point(112, 80)
		Me.txtSystemDatabase.Name = "txtSystemDatabase"
		Me.txtSystemDatabase.Size = New System.Drawing.Size(152, 20)
		Me.txtSystemDatabase.TabIndex = 5
		Me.txtSystemDatabase.Text = ""
		'
		'button1
		'
		Me.button1.Location = New System.Drawing.Point(272, 48)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(32, 24)
		Me.button1.TabIndex = 10
		Me.button1.Text = "[...]"
		'
		'button2
		'
		Me.button2.Location = New System.Drawing.Point(272, 80)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(32, 24)
		Me.button2.TabIndex = 11
		Me.button2.Text = "[...]"
		'
		'cmdCancel
		'
		Me.cmdCancel.Location = New System.Drawing.Point(232, 112)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
		Me.cmdCancel.TabIndex = 1
		Me.cmdCancel.Text = "Cancel"
		'
		'txtPassword
		'
		Me.txtPassword.Location = New System.Drawing.Point(112, 32)
		Me.txtPassword.Name = "txtPassword"
		Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txtPassword.Size = New System.Drawing.Size(152, 20)
		Me.txtPassword.TabIndex = 3
		Me.txtPassword.Text = ""
		'
		'txtName
		'
		Me.txtName.Location = New System.Drawing.Point(112, 8)
		Me.txtName.Name = "txtName"
		Me.txtName.Size = New System.Drawing.Size(152, 20)
		Me.txtName.TabIndex = 2
		Me.txtName.Text = "Admin"
		'
		'label3
		'
		Me.label3.Location = New System.Drawing.Point(8, 64)
		Me.label3.Name = "label3"
		Me.label3.Size = New System.Drawing.Size(88, 16)
		Me.label3.TabIndex = 8
		Me.label3.Text = "Database"
		'
		'LoginAccess
		'
		Me.AutoScale = False
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(314, 143)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.button2, Me.button1, Me.label4, Me.label3, Me.label2, Me.label1, Me.txtSystemDatabase, Me.txtDatabase, Me.txtPassword, Me.txtName, Me.cmdCancel, Me.cmdOK})
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "LoginAccess"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "LoginAccess"
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.ResumeLayout(False)

	End Sub
End Class
