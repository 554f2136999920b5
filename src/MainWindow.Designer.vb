Partial Class MainWindow
	Inherits System.Windows.Forms.Form
	
	'Clean up the component list.
	Public Overloads Sub Dispose()
		MyBase.Dispose()
		components.Dispose()
	End Sub
	
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.Container
	
	Private MenuItem6 As System.Windows.Forms.MenuItem
	Private MenuItem5 As System.Windows.Forms.MenuItem
	Private MenuItem4 As System.Windows.Forms.MenuItem
	Private MenuItem3 As System.Windows.Forms.MenuItem
	Private MenuItem2 As System.Windows.Forms.MenuItem
	Private MenuItem1 As System.Windows.Forms.MenuItem
	Private MainMenu1 As System.Windows.Forms.MainMenu
	Private menuItem8 As System.Windows.Forms.MenuItem
	Private menuItem7 As System.Windows.Forms.MenuItem
	
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.MainMenu1 = New System.Windows.Forms.MainMenu
		Me.MenuItem5 = New System.Windows.Forms.MenuItem
		Me.MenuItem4 = New System.Windows.Forms.MenuItem
		Me.MenuItem1 = New System.Windows.Forms.MenuItem
		Me.MenuItem6 = New System.Windows.Forms.MenuItem
		Me.MenuItem3 = New System.Windows.Forms.MenuItem
		Me.MenuItem2 = New System.Windows.Forms.MenuItem
		'
		'MainMenu1
		'
		Dim topMenu As System.Windows.Forms.MenuItem = MainMenu1.MenuItems.Add("&File")
		topMenu.MergeOrder = 10
		
		Me.MenuItem2 = topMenu.MenuItems.Add("&Access Login", New System.EventHandler(AddressOf menuItem2_Click))
		Me.MenuItem3 = topMenu.MenuItems.Add("&SQL Login", New System.EventHandler(AddressOf menuItem3_Click))
		topMenu.MenuItems.Add("E&xit", New System.EventHandler(AddressOf menuItem4_Click))
		topMenu = MainMenu1.MenuItems.Add("&Tools", New System.EventHandler(AddressOf MenuItem5_Click))
		topMenu.Enabled = False
		topMenu.MenuItems.Add("&Query Analyzer", New System.EventHandler(AddressOf menuItem6_Click))
		'
		'MainWindow
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.IsMdiContainer = True
		Me.Menu = Me.MainMenu1
		Me.ClientSize = New System.Drawing.Size(520, 365)
	End Sub
End Class
