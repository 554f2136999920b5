Option Strict Off
Option Explicit On 
Imports System.Windows.Forms
''' <summary>
''' Modal dialog for an Access login. Constructing it shows it, and the trimmed entries come back
''' through the ByRef arguments.
''' </summary>
Public Class LoginDialog
	
	Private WithEvents LoginAccess As System.Windows.Forms.Form = Me
	
	Public Sub New(ByRef userName As String, ByRef password As String, ByRef database As String, ByRef systemDatabase As String, ByRef frmMain As Form)
		MyBase.New()
		
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		' On Close a modal form is hidden, not disposed, so the text boxes can still be read
		' below.
		' The close box is taken as Cancel: only OK hands back the entries.
		If Me.ShowDialog(frmMain) <> DialogResult.OK Then
			txtName.Text = ""
			txtPassword.Text = ""
			txtDatabase.Text = ""
			txtSystemDatabase.Text = ""
		End If
		userName = txtName.Text.Trim()
		password = txtPassword.Text.Trim()
		database = txtDatabase.Text.Trim()
		systemDatabase = txtSystemDatabase.Text.Trim()
	End Sub
	
	Protected Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
		Dim userName As String = txtName.Text
		Dim password As String = txtPassword.Text
		Dim database As String = txtDatabase.Text
		Dim systemDatabase As String = txtSystemDatabase.Text
		userName = userName.Trim()
		password = password.Trim()
		database = database.Trim()
		systemDatabase = systemDatabase.Trim()
		
		' The password may be blank. User name, database and system database are required.
		If userName.Length <> 0 And database.Length <> 0 And systemDatabase.Length <> 0 Then
			' Closes the dialog with OK as its result.
			Me.DialogResult = DialogResult.OK
		Else 
			System.Windows.Forms.MessageBox.Show(Me, "Incomplete information.", "Login Error")
		End If
	End Sub
	
	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		' Clearing the boxes makes the caller see empty strings and skip the login.
		txtName.Text = ""
		txtPassword.Text = ""
		txtDatabase.Text = ""
		txtSystemDatabase.Text = ""
		Me.Close()
	End Sub
	
	Private Sub button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button1.Click
		Dim sName As String
		' Show the dialog and get result.
		openFileDialog1.Filter = "System Database (*.mdb)|*.mdb"
		openFileDialog1.InitialDirectory = "C:\"
		Select Case openFileDialog1.ShowDialog()
			Case DialogResult.OK
				sName = openFileDialog1.FileName
			Case DialogResult.Cancel
				sName = ""
		End Select
		txtDatabase.Text = sName.Trim
	End Sub
	
	Private Sub button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button2.Click
		Dim sName As String
		' Show the dialog and get result.
		openFileDialog1.InitialDirectory = "C:\"
		' Resets the name so the .mdb chosen through button1 is not offered as the system
		' database.
		openFileDialog1.FileName = ""
		openFileDialog1.Filter = "System Database (*.mdw)|*.mdw"
		openFileDialog1.InitialDirectory = "C:\Program Files\Microsoft Office\Office\"
		Select Case openFileDialog1.ShowDialog()
			Case DialogResult.OK
				sName = openFileDialog1.FileName
			Case DialogResult.Cancel
				sName = ""
		End Select
		txtSystemDatabase.Text = sName.Trim
	End Sub
End Class
