Partial Public Class LoginForm

    Public Sub New(ByRef userName As String, ByRef password As String, ByRef database As String, ByRef SQLServer As String, ByRef frmMain As Form)
        MyBase.New()
        Login = Me

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        ' The close box is taken as Cancel: only OK hands back the entries.
        If Me.ShowDialog(frmMain) <> DialogResult.OK Then
            txtName.Text = ""
            txtPassword.Text = ""
            txtDatabase.Text = ""
            txtSQLServer.Text = ""
        End If
        ' Runs only after ShowDialog returns, so the ByRef arguments receive the fields as trimmed
        ' at close.
        userName = Me.txtName.Text.Trim
        password = txtPassword.Text.Trim
        database = txtDatabase.Text.Trim
        SQLServer = txtSQLServer.Text.Trim

    End Sub

#Region "events"

    Protected Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Cleared before closing so the constructor hands back four empty strings on Cancel.
        txtName.Text = ""
        txtPassword.Text = ""
        txtDatabase.Text = ""
        txtSQLServer.Text = ""

        Me.Close()

    End Sub

    Protected Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim UserName As String = txtName.Text
        Dim Password As String = txtPassword.Text
        Dim Database As String = txtDatabase.Text
        Dim SQLServer As String = txtSQLServer.Text

        UserName = UserName.Trim()
        Password = Password.Trim()
        Database = Database.Trim()
        SQLServer = SQLServer.Trim()

        ' Password may be blank; the other three must be non-blank after trimming, or the dialog
        ' stays open.
        If Not UserName.Length = 0 And Not Database.Length = 0 And Not SQLServer.Length = 0 Then

            ' Closes the dialog with OK as its result.
            Me.DialogResult = DialogResult.OK

        Else

            MessageBox.Show(Me, "Incomplete information.", "Login Error")

        End If

    End Sub
#End Region

End Class
