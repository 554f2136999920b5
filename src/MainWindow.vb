' Hosts the program as an MDI container: it builds a Window menu for arranging child forms, runs
' the SQL and Access login dialogs, and opens explorer and query windows as its children. Each
' login method gets the entries back through ByRef variables, opens an explorer only when the
' required entries are non-empty, and stores the explorer's connection string once its tree view
' builds. Those two stored strings are the only state the query command reads, so a query window
' opens for whichever logins have succeeded, or for both.
Option Strict Off
Option Explicit On 
Public Class MainWindow

	''' <summary>
	''' Refers to the most recently opened query window; each query command replaces it with a new
	''' form.
	''' </summary>
	Dim frmQueryAnalyzer As QueryForm = Nothing
	''' <summary>
	''' Stay Nothing until a login's explorer builds its tree, then hold that explorer's connection
	''' string for the query command.
	''' </summary>
	Dim ConnectionString As String = Nothing
	Dim ConnectionStringAccess As String = Nothing
	Private WithEvents MainForm As System.Windows.Forms.Form = Me

	Public Sub New()
		MainForm.IsMdiContainer = True
		'
		' Required for Windows Form Designer support
		'
		InitializeComponent()
		
		Dim miwindow As MenuItem
		'Add a menu to the Main Form
		miwindow = MainMenu1.MenuItems.Add("&Window")
		' A merge order of 10 places this menu after items with lower merge order when a child
		' form's menu is merged in.
		miwindow.MergeOrder = 10
		
		miwindow.MenuItems.Add("&Cascade", New System.EventHandler(AddressOf WindowCascade_Clicked))
		
		miwindow.MenuItems.Add("Tile &Horizontal", New System.EventHandler(AddressOf WindowTileH_Clicked))
		
		miwindow.MenuItems.Add("Tile &Vertical", New System.EventHandler(AddressOf WindowTileV_Clicked))
		
		' Makes the menu list the open child windows so one can be activated from it.
		miwindow.MdiList = True
		
		MenuItem5.Enabled = False
		
		AddHandler Me.Closing, AddressOf MainForm_Closing
	End Sub
	
	Private Sub MainForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
		' Mono's Application.Exit raises Closing again, so the handler is unhooked to run once.
		RemoveHandler Me.Closing, AddressOf MainForm_Closing
		Application.Exit()
	End Sub
	
	Protected Sub MenuItem5_Click(ByVal sender As Object, ByVal e As System.EventArgs)
	End Sub
	
	''' <summary>
	''' Entry point; STAThread gives Windows Forms the single-threaded apartment it runs in.
	''' </summary>
	<STAThread()> Public Shared Sub Main()
		Application.Run(New MainWindow)
	End Sub
	
	Protected Sub menuItem8_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		LoginAccess()
	End Sub
	
	Protected Sub WindowCascade_Clicked(ByVal sender As Object, ByVal e As System.EventArgs)
		Me.LayoutMdi(MdiLayout.Cascade)
	End Sub
	
	Protected Sub WindowTileH_Clicked(ByVal sender As Object, ByVal e As System.EventArgs)
		Me.LayoutMdi(MdiLayout.TileHorizontal)
	End Sub
	
	Protected Sub WindowTileV_Clicked(ByVal sender As Object, ByVal e As System.EventArgs)
		Me.LayoutMdi(MdiLayout.TileVertical)
	End Sub
	
	Protected Sub menuItem4_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Application.Exit()
	End Sub
	
	Protected Sub menuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		LoginAccess()
	End Sub
	
	Protected Sub menuItem3_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Login()
	End Sub
	
	Protected Sub menuItem6_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim bothConnected As Boolean = False
		' In Visual Basic a string compared with Nothing is compared as an empty string, so an
		' empty connection string counts as not connected here.
		If ConnectionString <> Nothing And ConnectionStringAccess <> Nothing Then
			If ConnectionString.Length > 0 And ConnectionStringAccess.Length > 0 Then
				bothConnected = True
			End If
		End If
		If Not bothConnected Then
			' With one connection or none, the SQL string is used when set and the Access string
			' otherwise; for example, with only Access logged in, this gives an Access-only query
			' form.
			If ConnectionString <> Nothing Then
				Me.frmQueryAnalyzer = New QueryForm(ConnectionString)
				frmQueryAnalyzer.myChoice = QueryForm.DatabaseChoice.SQLDatabase
				frmQueryAnalyzer.MdiParent = Me
				frmQueryAnalyzer.Show()
			Else 
				Me.frmQueryAnalyzer = New QueryForm(ConnectionStringAccess)
				frmQueryAnalyzer.myChoice = QueryForm.DatabaseChoice.AccessDatbase
				frmQueryAnalyzer.ConnectAccess = ConnectionStringAccess
				frmQueryAnalyzer.MdiParent = Me
				frmQueryAnalyzer.Show()
			End If
		Else 
			' With both connections, the form is built without a string and gets each one through
			' its properties.
			Me.frmQueryAnalyzer = New QueryForm
			frmQueryAnalyzer.myChoice = QueryForm.DatabaseChoice.Both
			frmQueryAnalyzer.ConnectAccess = ConnectionStringAccess
			frmQueryAnalyzer.ConnectSQL = ConnectionString
			frmQueryAnalyzer.MdiParent = Me
			frmQueryAnalyzer.Show()
		End If
	End Sub
	
	Private Sub Login()
		Dim database, password As String
		Dim frmLogin As LoginForm
		Dim sqlServer As String
		Dim userName As String = Nothing
		password = Nothing
		database = Nothing
		sqlServer = Nothing
		Dim explorer As frmDatabaseExplorer
		' The four variables are passed ByRef so the dialog can write the entries back into them.
		frmLogin = New LoginForm(userName, password, database, sqlServer, Me)
		If userName.Length <> 0 And database.Length <> 0 And sqlServer.Length <> 0 Then
			' SQL login stays disabled after a successful connect and is re-enabled only if the
			' tree view fails to build.
			MenuItem3.Enabled = False
			explorer = New frmDatabaseExplorer(userName, password, database, sqlServer)
			If explorer.buildTreeView() Then
				MainMenu1.MenuItems(1).Enabled = True
				MenuItem3.Enabled = False
				explorer.MdiParent = Me
				' Shown first, then maximized: Mono lays out the anchored list of a child maximized
				' before it is shown as if the form were wider, so its right part is cut off.
				explorer.Show()
				explorer.WindowState = FormWindowState.Maximized
				ConnectionString = explorer.ConnectionString
			Else
				MenuItem3.Enabled = True
			End If
		End If
	End Sub
	
	Private Sub LoginAccess()
		Dim frmLogin As LoginDialog
		Dim database, password, systemDatabase As String
		Dim userName As String = Nothing
		password = Nothing
		database = Nothing
		systemDatabase = Nothing
		Dim explorer As AccessExplorerForm
		' LoginDialog shows itself modally in its constructor and writes back trimmed entries, all
		' empty unless confirmed with OK, so the check below skips a cancelled login.
		frmLogin = New LoginDialog(userName, password, database, systemDatabase, Me)
		If userName.Length <> 0 And database.Length <> 0 And systemDatabase.Length <> 0 Then
			MenuItem2.Enabled = True
			explorer = New AccessExplorerForm(userName, password, database, systemDatabase)
			If explorer.buildTreeView() Then
				MainMenu1.MenuItems(1).Enabled = True
				MenuItem2.Enabled = False
				explorer.MdiParent = Me
				' Shown first, then maximized, as in Login.
				explorer.Show()
				explorer.WindowState = FormWindowState.Maximized
				ConnectionStringAccess = explorer.ConnectionString
			Else
				MenuItem2.Enabled = True
			End If
		End If
	End Sub
End Class
