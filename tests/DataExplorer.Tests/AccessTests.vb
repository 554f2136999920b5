'---- Access Login, the Access explorer and the Query Analyzer on Access, on a SQLite file that
'---- each test makes.
Public Class AccessTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own folder under the temp path, because xUnit builds a new instance of
    ''' the class for every test and so runs this constructor and Dispose each time.
    ''' </summary>
    Private myFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    Private myLogin() As String

    Public Sub New()
        IO.Directory.CreateDirectory(myFolder)
        ' The four values follow the login dialog's boxes in tab order: user name, password,
        ' database and system database. AnswerLogin puts each value in the box whose TabIndex is
        ' two more than the value's index.
        myLogin = {"Admin", "", IO.Path.Combine(myFolder, "shop.mdb"), IO.Path.Combine(myFolder, "system.mdw")}
        ' Both files are created empty first because the stub's Open throws when either path does
        ' not exist; SQLite then takes the empty database file as a new database.
        IO.File.WriteAllText(myLogin(2), "")
        IO.File.WriteAllText(myLogin(3), "")
        ' The fixture is built to test the lists. The views [~sq_hidden] and [old0000] must not
        ' show under Queries, and the ~TMP1 row must not show under Forms. The other MSysObjects
        ' rows give one form, one report, one macro and one module, by their negative Type values,
        ' to the categories asserted in the first test.
        Dim mySQL As String =
            "CREATE TABLE customers (id INTEGER PRIMARY KEY AUTOINCREMENT, name TEXT NOT NULL); " &
            "CREATE TABLE invoices (id INTEGER, customer_id INTEGER, total REAL); CREATE TABLE old_customers (name TEXT, moved TEXT); " &
            "CREATE VIEW big_invoices AS SELECT * FROM invoices WHERE total > 100; " &
            "CREATE VIEW [~sq_hidden] AS SELECT 1; CREATE VIEW [old0000] AS SELECT 1; " &
            "CREATE TABLE MSysObjects (Name TEXT, Type INTEGER); " &
            "INSERT INTO main.MSysObjects VALUES ('Orders Form', -32768), ('~TMP1', -32768), ('Sales Report', -32764), " &
            "('AutoExec', -32766), ('Utilities', -32761); " &
            "INSERT INTO customers (name) VALUES ('Ann'), ('Bob')"
        Dim myDatabase As New CDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & myLogin(2) & ";Jet OLEDB:System database=" & myLogin(3))
        Dim myError As String = Nothing
        Assert.True(myDatabase.Connect())
        ' myError is passed as the assertion message, so a failing script shows whatever error
        ' text ExecuteSQL put there.
        Assert.True(myDatabase.ExecuteSQL(mySQL, New DataSet(), myError), myError)
        myDatabase.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(myFolder, True)
    End Sub

    ''' <summary>
    ''' The login answer is queued before the menu click because the dialog is modal: PerformClick
    ''' returns only after the timer has filled and closed the dialog, and then the explorer is the
    ''' one Access child window.
    ''' </summary>
    Private Function OpenExplorer(ByVal myWindow As MainWindow) As Form
        myWindow.Show()
        AnswerLogin(Of LoginDialog)(myLogin)
        MenuItem(myWindow.Menu, "File", "Access Login").PerformClick()
        Return myWindow.MdiChildren.OfType(Of AccessExplorerForm).Single()
    End Function

    ''' <summary>
    ''' The result is the first list view's header row followed by its rows, each row's cells joined
    ''' with "|".
    ''' </summary>
    Private Shared Function Query(ByVal myQuery As Form, ByVal mySQL As String) As List(Of String)
        Controls(Of RichTextBox)(myQuery).Single().Text = mySQL
        Controls(Of Button)(myQuery).Single(Function(b) b.Text = "Execute!").PerformClick()
        Return Rows(Controls(Of ListView)(myQuery).First())
    End Function

    <Fact>
    Public Sub LoginWithBrowsedFilesShowsEveryCategory()
        Using myWindow As New MainWindow()
            myWindow.Show()
            ' The answer fills the dialog through its browse buttons, not its boxes. Each
            ' file-dialog answer is queued just before its button is clicked, and ordering the
            ' buttons by Top makes the first one the database and the second the system database.
            WhenShown(Function(myForm)
                          If Not TypeOf myForm Is LoginDialog Then Return False
                          Dim myBrowse() As Button = Controls(Of Button)(myForm).Where(Function(b) b.Text = "[...]").OrderBy(Function(b) b.Top).ToArray()
                          AnswerFileDialog(myLogin(2))
                          myBrowse(0).PerformClick()
                          AnswerFileDialog(myLogin(3))
                          myBrowse(1).PerformClick()
                          Controls(Of Button)(myForm).First(Function(b) b.Text = "OK").PerformClick()
                          Return True
                      End Function)
            MenuItem(myWindow.Menu, "File", "Access Login").PerformClick()
            Dim myExplorer As Form = myWindow.MdiChildren.OfType(Of AccessExplorerForm).Single()
            Dim myRoot As TreeNode = Controls(Of TreeView)(myExplorer).Single().Nodes.Cast(Of TreeNode).Single()
            Assert.Equal(myLogin(2), myRoot.Text)
            Assert.Equal({"Tables", "Queries", "Forms", "Reports", "Macros", "Modules"}, myRoot.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            ' Texts sorts the names, so order does not matter. sqlite_sequence, which the
            ' AUTOINCREMENT column creates, is kept out by the stub's view, and the MSysObjects
            ' table must not be listed either.
            Assert.Equal({"customers", "invoices", "old_customers"}, Texts(Nodes(myRoot, "Tables")))
            Assert.Equal({"big_invoices"}, Texts(Nodes(myRoot, "Queries")))
            Assert.Equal({"Orders Form"}, Texts(Nodes(myRoot, "Forms")))
            Assert.Equal({"Sales Report"}, Texts(Nodes(myRoot, "Reports")))
            Assert.Equal({"AutoExec"}, Texts(Nodes(myRoot, "Macros")))
            Assert.Equal({"Utilities"}, Texts(Nodes(myRoot, "Modules")))
            Assert.True(MenuItem(myWindow.Menu, "Tools").Enabled)
            Assert.False(MenuItem(myWindow.Menu, "File", "Access Login").Enabled)
            '---- the list view lies inside the explorer, beside the tree
            Assert.InRange(Controls(Of ListView)(myExplorer).Single().Right, 0, myExplorer.ClientSize.Width)
        End Using
    End Sub

    <Fact>
    Public Sub RightClickDetailsListsTheColumns()
        Using myWindow As New MainWindow()
            Dim myExplorer As Form = OpenExplorer(myWindow)
            Dim myTree As TreeView = Controls(Of TreeView)(myExplorer).Single()
            '---- customers, not old_customers, whose name holds it
            RightClick(myTree, "Tables", "customers", "Details")
            ' The expected rows fix the explorer's view of customers over SQLite: id comes back as
            ' System.Int64, AllowNull reads True for both columns, and every other flag reads
            ' False.
            Assert.Equal({"ColumnName|AutoIncrement|DataType|AllowNull|Unique", "id|False|System.Int64|True|False", "name|False|System.String|True|False"},
                         Rows(Controls(Of ListView)(myExplorer).Single()))
            RightClickEmptySpace(myTree)
            Assert.Null(myTree.ContextMenu)
        End Using
    End Sub

    <Fact>
    Public Sub LoginDialogCanBeDisposedAfterUse()
        Using myWindow As New MainWindow()
            myWindow.Show()
            AnswerLogin(Of LoginDialog)(myLogin)
            Dim myDialog As New LoginDialog(Nothing, Nothing, Nothing, Nothing, myWindow)
            myDialog.Dispose()
            Assert.True(myDialog.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub MissingDatabaseOpensNothing()
        Using myWindow As New MainWindow()
            myWindow.Show()
            ' The message answer is queued before the login, and myMessage is read only after the
            ' click returns, once the timer has closed the box.
            Dim myMessage As Func(Of String) = AnswerMessage()
            ' none.mdb is never created, so the stub's Open throws its could-not-find-file error
            ' and no explorer opens.
            AnswerLogin(Of LoginDialog)({"Admin", "", IO.Path.Combine(myFolder, "none.mdb"), myLogin(3)})
            MenuItem(myWindow.Menu, "File", "Access Login").PerformClick()
            Assert.Equal("Error in the connection Parameters, retry.", myMessage())
            Assert.Empty(myWindow.MdiChildren)
            Assert.True(MenuItem(myWindow.Menu, "File", "Access Login").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub QueryAnalyzerRunsOnAccessAlone()
        Using myWindow As New MainWindow()
            OpenExplorer(myWindow)
            MenuItem(myWindow.Menu, "Tools", "Query Analyzer").PerformClick()
            Dim myQuery As Form = myWindow.MdiChildren.OfType(Of QueryForm).Single()
            ' Len reaches SQLite as length through the stub's rewrite in CreateCommand, so 'Ann'
            ' gives 3.
            Assert.Equal({"name|len", "Ann|3", "Bob|3"}, Query(myQuery, "SELECT name, Len(name) AS len FROM customers ORDER BY name"))
            ' Item 0 of Query's result is the list's header row, so the error text is expected
            ' there rather than in a data row.
            Assert.Equal("SQL Query returns Error", Query(myQuery, "SELECT * FROM no_such_table")(0))
        End Using
    End Sub

    <Fact>
    Public Sub QueryAnalyzerWithBothLoginsRunsWhereTheComboSays()
        Dim mySqlServer As New SqlServerTests()
        Using myWindow As New MainWindow()
            myWindow.Show()
            AnswerLogin(Of LoginForm)(SqlServerTests.Login)
            MenuItem(myWindow.Menu, "File", "SQL Login").PerformClick()
            OpenExplorer(myWindow)
            MenuItem(myWindow.Menu, "Tools", "Query Analyzer").PerformClick()
            Dim myQuery As Form = myWindow.MdiChildren.OfType(Of QueryForm).Single()
            Dim myCombo As ComboBox = Controls(Of ComboBox)(myQuery).Single()
            ' The combo picks which open login runs the query, so the same form reaches the Access
            ' file first and then the SQL Server login.
            myCombo.SelectedItem = "Access"
            Assert.Equal({"name", "Ann", "Bob"}, Query(myQuery, "SELECT name FROM customers ORDER BY name"))
            myCombo.SelectedItem = "SQL Server"
            Assert.Equal({"customer"}, Query(myQuery, "SELECT customer FROM orders"))
        End Using
    End Sub
End Class
