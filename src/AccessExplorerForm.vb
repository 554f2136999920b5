' Connects to a Jet database with a user name, password and workgroup file, then lists catalog
' names from MSysObjects in a tree, under child nodes labelled Tables, Queries, Forms, Reports,
' Macros and Modules. It can also show column details for a node whose parent is labelled Tables
' or Views. buildTreeView builds the connection string, hands it to a CAccessDatabase and calls
' Connect before any catalog read. Each read method there returns False unless the connection
' opened. Table schemas are loaded once into myTableData and kept, so OnPopupDetail later reads
' column facts from that DataSet without querying again. treeView1_MouseDown decides whether a
' context menu is attached, and its Details item leads to OnPopupDetail.
Partial Public Class AccessExplorerForm

    ''' <summary>
    ''' Refers to the form itself. Only the four-argument constructor sets it, so it stays Nothing
    ''' after the parameterless constructor.
    ''' </summary>
    Private WithEvents AccessExplorer As System.Windows.Forms.Form

    ''' <summary>
    ''' These four connection inputs are copied in by the constructor and read only by
    ''' buildTreeView, which puts them into the connection string.
    ''' </summary>
    Private userName As String
    Private password As String
    Private database As String
    Private systemDatabase As String
    ''' <summary>
    ''' Holds the last string buildTreeView built, and stays Nothing until that runs.
    ''' ConnectionString returns it.
    ''' </summary>
    Private m_sConnectString As String
    ''' <summary>
    ''' buildTreeView fills this with one row-less DataTable per table, named after that table.
    ''' OnPopupDetail looks tables up here by node text.
    ''' </summary>
    Private myTableData As New DataSet()
    ''' <summary>
    ''' Searched by OnPopupDetail instead of myTableData when the selected node's parent is labelled
    ''' Views.
    ''' </summary>
    Private myViewsData As New DataSet()
    Private myStoredProcData As New DataSet()

    ''' <summary>
    ''' Unlike the four-argument constructor, this one neither calls InitializeComponent nor
    ''' attaches the Closing handler.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' The ByRef parameters are only read, never assigned, so the caller's variables keep their
    ''' values.
    ''' </summary>
    Public Sub New(ByRef userName As String, ByRef password As String, ByRef database As String, ByRef systemDatabase As String)
        MyBase.New()
        AccessExplorer = Me

        InitializeComponent()
        Me.userName = userName
        Me.password = password
        Me.database = database
        Me.systemDatabase = systemDatabase

        ' Closing is routed to AccessExplorer_OnClosing, which turns a close into a minimize.
        AddHandler Me.Closing, AddressOf Me.AccessExplorer_OnClosing
    End Sub

    Protected Sub AccessExplorer_OnClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.WindowState = FormWindowState.Minimized
        ' Cancelling stops the close, so the form and the DataSets it holds stay alive and the
        ' window is only minimized.
        e.Cancel = True
    End Sub


    ''' <summary>
    ''' Only a right click does anything. It selects the node under the pointer and attaches
    ''' contextMenu1 only when that node's parent is labelled Tables, Stored Procs or Views. Empty
    ''' space, the root node and children of other groups get no menu.
    ''' </summary>
    Protected Sub treeView1_MouseDown(ByVal sender As Object, _
                ByVal e As System.Windows.Forms.MouseEventArgs)
        Select Case e.Button()
            Case MouseButtons.Left
                Exit Sub

            Case MouseButtons.Right
                Dim mySelectedNode As TreeNode
                Dim myParentNode As TreeNode

                ' GetNodeAt returns Nothing over empty space. Assigning SelectedNode here is what
                ' lets OnPopupDetail later read the clicked node rather than an older selection.
                mySelectedNode = treeView1.GetNodeAt(e.X, e.Y)
                treeView1.SelectedNode = mySelectedNode

                If mySelectedNode Is Nothing Then
                    Me.treeView1.ContextMenu = Nothing
                    Exit Sub
                End If
                myParentNode = mySelectedNode.Parent

                ' The database root node has no parent, so right-clicking it clears the menu.
                If myParentNode Is Nothing Then
                    Me.treeView1.ContextMenu = Nothing
                    Exit Sub
                End If
                If myParentNode.Text = "Tables" Then
                    ' The Details item is rebuilt before the menu is attached, so the menu holds
                    ' exactly that one item.
                    ShowContextMenuForTable()
                    Me.treeView1.ContextMenu = contextMenu1
                Else
                    If myParentNode.Text = "Stored Procs" Then
                        ' Stored Procs children get contextMenu1 without rebuilding its items, so
                        ' they see whatever items the last Tables or Views click left there.
                        Me.treeView1.ContextMenu = contextMenu1
                    Else
                        If myParentNode.Text = "Views" Then
                            ShowContextMenuForTable()
                            Me.treeView1.ContextMenu = contextMenu1
                        Else
                            Me.treeView1.ContextMenu = Nothing
                            ' Right-clicking a child of any other group, such as Queries or Forms,
                            ' also empties the detail list.
                            listView1.Clear()
                        End If
                    End If
                End If

            Case MouseButtons.Middle
                Exit Sub

            Case MouseButtons.None
                Exit Sub
        End Select
    End Sub


    Private Sub ShowContextMenuForTable()
        ' Clearing first keeps repeated right clicks from stacking duplicate Details entries.
        Me.contextMenu1.MenuItems.Clear()
        Me.contextMenu1.MenuItems.Add("Details", _
            New EventHandler(AddressOf OnPopupDetail))
    End Sub

    ''' <summary>
    ''' Picks a DataSet by the parent's label, then finds the DataTable whose name equals the
    ''' selected node's text by ordinal comparison, which is case-sensitive. It fills the list with
    ''' one row per column. If no table matches, the list view is left as it was.
    ''' </summary>
    Protected Sub OnPopupDetail(ByVal sender As Object, ByVal e As EventArgs)
        Dim sourceDataSet As DataSet
        ' The menu is attached only to nodes that have a parent, so SelectedNode.Parent is set
        ' when this handler runs from that menu.
        If treeView1.SelectedNode.Parent.Text = "Views" Then
            sourceDataSet = myViewsData
        Else
            sourceDataSet = myTableData
        End If
        Dim myTable As DataTable
        For Each myTable In sourceDataSet.Tables
            ' if the name is identical to the treeviewitem bound to the 
            ' mousebutton   
            If String.CompareOrdinal(myTable.TableName, treeView1.SelectedNode.Text) = 0 Then
            ' Bind the properties of the table to the listview
                listView1.Clear()
                ' Details view is needed for the headers and subitems to be shown as columns.
                listView1.View = View.Details
                Dim myColumnHeader As System.Windows.Forms.ColumnHeader = New System.Windows.Forms.ColumnHeader()
                myColumnHeader.Text = "ColumnName"
                listView1.Columns.Add(myColumnHeader)
                myColumnHeader = New System.Windows.Forms.ColumnHeader()
                myColumnHeader.Text = "AutoIncrement"
                listView1.Columns.Add(myColumnHeader)
                myColumnHeader = New System.Windows.Forms.ColumnHeader()
                myColumnHeader.Text = "DataType"
                listView1.Columns.Add(myColumnHeader)
                myColumnHeader = New System.Windows.Forms.ColumnHeader()
                myColumnHeader.Text = "AllowNull"
                listView1.Columns.Add(myColumnHeader)
                myColumnHeader = New System.Windows.Forms.ColumnHeader()
                myColumnHeader.Text = "Unique"
                listView1.Columns.Add(myColumnHeader)

                ' The array is refilled for each column. Indexes 0 to 4 line up with the five
                ' headers added above.
                Dim myListItem(5) As String
                Dim myListViewItem As ListViewItem
                Dim myColumn As DataColumn
                For Each myColumn In myTable.Columns
                    myListItem(0) = myColumn.ColumnName
                    myListItem(1) = myColumn.AutoIncrement.ToString()
                    ' FullName gives the .NET type of the column, for example System.Int32, not
                    ' the Jet column type.
                    myListItem(2) = myColumn.DataType.FullName
                    myListItem(3) = myColumn.AllowDBNull.ToString()
                    myListItem(4) = myColumn.Unique.ToString()

                    myListViewItem = New ListViewItem(myListItem)
                    listView1.Items.Add(myListViewItem)
                Next
            End If
        Next
    End Sub

    Public ReadOnly Property ConnectionString() As String
        Get
            ' Assigning to the property name sets the value the Get returns.
            ConnectionString = m_sConnectString
        End Get
    End Property

    ''' <summary>
    ''' Returns the result of Connect. On failure a message box is shown and the tree is not
    ''' touched. On success one root node named after the database path is added, with a group child
    ''' only for each category whose read returned True. A group may have no children.
    ''' </summary>
    Public Function buildTreeView() As Boolean
        Dim myFlag As Boolean = False
        Dim myDataBase As New CAccessDatabase()

        ' The system database is the workgroup information file that Jet uses to check the user name
        ' and password.
        ' The builder quotes a value that holds a semicolon or a quote, so it stays one value.
        Dim myParameters As New System.Data.Common.DbConnectionStringBuilder()
        myParameters("Provider") = "Microsoft.Jet.OLEDB.4.0"
        myParameters("Data Source") = database
        myParameters("Jet OLEDB:System database") = systemDatabase
        myParameters("User ID") = userName
        myParameters("Password") = password
        Dim myConnectString As String = myParameters.ConnectionString
        ' Saved before connecting, so ConnectionString returns it even when the connection then
        ' fails.
        m_sConnectString = myConnectString
        myDataBase.connectString = myConnectString
        myFlag = myDataBase.Connect()

        If myFlag Then
            Dim myDatabaseTreeNode = New TreeNode(database)

            Dim myTableReturnFlag As Boolean = False
            ' Besides returning the flag, this replaces myTableData with the schema DataSet that
            ' OnPopupDetail reads later.
            myTableReturnFlag = myDataBase.myDatabaseTables(myTableData)

            If myTableReturnFlag Then
                Dim myTableArray As ArrayList = New ArrayList()
                Dim myTable As DataTable
                Dim myTableNode As TreeNode
                For Each myTable In myTableData.Tables
                    myTableNode = New TreeNode()
                    myTableNode.Text = myTable.TableName
                    myTableArray.Add(myTableNode)
                Next
                Dim myTablesCount As Integer = myTableArray.Count
                ' An upper bound of Count - 1 gives exactly Count slots. With zero tables the
                ' bound is -1, which is an empty array, so the Tables node still appears, with no
                ' children.
                Dim myTableNodeArray(myTablesCount - 1) As TreeNode
                myTableArray.CopyTo(myTableNodeArray)
                Dim myTablesTreeNode = New TreeNode("Tables", myTableNodeArray)
                myDatabaseTreeNode.Nodes.Add(myTablesTreeNode)
            End If

            ' One reader variable is reused for every category. Each reader is closed before the
            ' next query, because an OLE DB connection allows only one open reader at a time.
            Dim myDataReader As System.Data.OleDb.OleDbDataReader = Nothing
            Dim myQueryFlag As Boolean = False

            myQueryFlag = myDataBase.GetQueries(myDataReader)

            If myQueryFlag Then
                Dim myQueryArray As ArrayList = New ArrayList()
                ' Each row's first column is the object name, and the rows arrive already sorted
                ' by the query's Order By.
                Do While myDataReader.Read() <> False
                    Dim myQueriesTreeNode As TreeNode = New TreeNode()
                    myQueriesTreeNode.Text = CType(myDataReader.GetValue(0), String)
                    myQueryArray.Add(myQueriesTreeNode)
                Loop
                myDataReader.Close()
                Dim myQueryCount As Integer = myQueryArray.Count
                Dim myQueryNodeArray(myQueryCount - 1) As TreeNode
                myQueryArray.CopyTo(myQueryNodeArray)
                Dim myQueryTreeNode = New TreeNode("Queries", myQueryNodeArray)
                myDatabaseTreeNode.Nodes.Add(myQueryTreeNode)
            End If

            Dim myFormsFlag As Boolean = False
            ' GetForms overwrites myDataReader, which is why the previous reader had to be closed
            ' first.
            myFormsFlag = myDataBase.GetForms(myDataReader)

            If myFormsFlag Then
                Dim myFormArray As ArrayList = New ArrayList()
                Do While myDataReader.Read() <> False
                    Dim myFormTreeNode As TreeNode = New TreeNode()
                    myFormTreeNode.Text = CType(myDataReader.GetValue(0), String)
                    myFormArray.Add(myFormTreeNode)
                Loop
                myDataReader.Close()
                Dim myFormCount As Integer = myFormArray.Count
                Dim myFormsNodeArray(myFormCount - 1) As TreeNode
                myFormArray.CopyTo(myFormsNodeArray)
                Dim myFormsTreeNode = New TreeNode("Forms", myFormsNodeArray)
                myDatabaseTreeNode.Nodes.Add(myFormsTreeNode)
            End If

            Dim myReportsFlag As Boolean = False
            myReportsFlag = myDataBase.GetReports(myDataReader)
            If myReportsFlag Then
                Dim myReportArray As ArrayList = New ArrayList()
                Do While myDataReader.Read() <> False
                    Dim myReportTreeNode As TreeNode = New TreeNode()
                    myReportTreeNode.Text = CType(myDataReader.GetValue(0), String)
                    myReportArray.Add(myReportTreeNode)
                Loop
                myDataReader.Close()
                Dim myReportCount As Integer = myReportArray.Count
                Dim myReportsNodeArray(myReportCount - 1) As TreeNode
                myReportArray.CopyTo(myReportsNodeArray)
                Dim myReportsTreeNode = New TreeNode("Reports", myReportsNodeArray)
                myDatabaseTreeNode.Nodes.Add(myReportsTreeNode)
            End If

            Dim myMacrosFlag As Boolean = False
            myMacrosFlag = myDataBase.GetMacros(myDataReader)
            If myMacrosFlag Then
                Dim myMacroArray As ArrayList = New ArrayList()
                Do While myDataReader.Read() <> False
                    Dim myMacroTreeNode As TreeNode = New TreeNode()
                    myMacroTreeNode.Text = CType(myDataReader.GetValue(0), String)
                    myMacroArray.Add(myMacroTreeNode)
                Loop
                myDataReader.Close()
                Dim myMacroCount As Integer = myMacroArray.Count
                Dim myMacrosNodeArray(myMacroCount - 1) As TreeNode
                myMacroArray.CopyTo(myMacrosNodeArray)
                Dim myMacrosTreeNode = New TreeNode("Macros", myMacrosNodeArray)
                myDatabaseTreeNode.Nodes.Add(myMacrosTreeNode)
            End If

            Dim myModulesFlag As Boolean = False
            myModulesFlag = myDataBase.GetModules(myDataReader)
            If myModulesFlag Then
                Dim myModuleArray As ArrayList = New ArrayList()

                Do While myDataReader.Read() <> False
                    Dim myModuleTreeNode As TreeNode = New TreeNode()
                    myModuleTreeNode.Text = CType(myDataReader.GetValue(0), String)
                    myModuleArray.Add(myModuleTreeNode)
                Loop
                myDataReader.Close()
                Dim myModuleCount As Integer = myModuleArray.Count
                Dim myModulesNodeArray(myModuleCount - 1) As TreeNode
                myModuleArray.CopyTo(myModulesNodeArray)
                Dim myModulesTreeNode = New TreeNode("Modules", myModulesNodeArray)
                myDatabaseTreeNode.Nodes.Add(myModulesTreeNode)
            End If

            ' The tree and the table schemas are read, so the connection is no longer needed.
            myDataBase.Close()
            ' The root is added only after every group is built. Calling buildTreeView again adds
            ' a second root rather than replacing the first.
            treeView1.Nodes.Add(myDatabaseTreeNode)
        Else
            MessageBox.Show(Me, "Error in the connection Parameters, retry.")
        End If
        Return myFlag
    End Function
End Class

''' <summary>
''' Wraps one OleDbConnection for catalog reads. connectString must be set before Connect. Each Get
''' method passes back a reader through its ByRef argument, and the caller has to close it before
''' running another command on the same connection.
''' </summary>
Public Class CAccessDatabase
    Private m_strConnect As String
    Private myConnection As OleDb.OleDbConnection = Nothing
    Private mySQL As String = Nothing
    ''' <summary>
    ''' Set to True only after Open succeeds. The read methods and ExecuteSQL check it before
    ''' touching myConnection.
    ''' </summary>
    Private myConnectFlag As Boolean = False

    Public Property connectString() As String
        Get
            Return m_strConnect
        End Get
        Set(value As String)
            m_strConnect = value
        End Set
    End Property

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The argument is only read, so the caller's string is left unchanged.
    ''' </summary>
    Public Sub New(ByRef strConnect As String)
        m_strConnect = strConnect
    End Sub

    Public Function Connect() As Boolean
        Try
            ' Exceptions are written to the console and swallowed, so the return value is the only
            ' sign of failure. An earlier connection is closed, and the flag set again only if
            ' this one opens.
            Close()
            myConnectFlag = False
            myConnection = New OleDb.OleDbConnection(m_strConnect)
            myConnection.Open()
            myConnectFlag = True

        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try
        Return myConnectFlag
    End Function

    ''' <summary>
    ''' Returns True when the GRANT statement runs. An OleDbException is written to the console and
    ''' gives False, while any other exception type is not caught and reaches the caller.
    ''' </summary>
    Private Function GrantReadAccessToSysObjects() As Boolean
        Dim myFlag As Boolean = False
        Try
            ' Runs on myConnection without checking myConnectFlag, so Connect has to have
            ' succeeded first.
            Dim myGrantSQL As String = "GRANT SELECT ON TABLE MSysObjects TO Admin"
            Dim myGrantCmd As New OleDb.OleDbCommand(myGrantSQL, myConnection)
            myGrantCmd.ExecuteNonQuery()
            myFlag = True

        Catch e As OleDb.OleDbException
            Console.WriteLine(e.Message)

        End Try
        Return myFlag
    End Function

    ''' <summary>
    ''' All the Get methods share this shape. When connected, it opens a reader of MSysObjects names
    ''' filtered on one Type value and sorted, and returns True. Otherwise, or on any exception, the
    ''' ByRef reader is set to Nothing and False is returned.
    ''' </summary>
    Private Function GetTables(ByRef myDataReader As System.Data.OleDb.OleDbDataReader) As Boolean
        Dim myOleDataReader As System.Data.OleDb.OleDbDataReader = Nothing
        Dim retFlg As Boolean = False
        Try
            If (myConnectFlag) Then
                ' Drops names starting with ~ and those starting with MSys, so MSysObjects itself
                ' is not listed.
                mySQL = "SELECT [Name] FROM MSysObjects WHERE Type=1 And " & _
                        "Left([Name],1)<>'~' And " & _
                        "Left([Name],4) <> 'MSys' " & _
                        "Order By [Name]"
                Dim myOleDbCmd = New OleDb.OleDbCommand(mySQL, myConnection)
                myOleDataReader = myOleDbCmd.ExecuteReader(CommandBehavior.SingleResult)
                retFlg = True
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try
        myDataReader = myOleDataReader
        Return retFlg
    End Function

    ' This function returns a dataset containing all datatables - can be used 
    ' as datasource for a DataGrid.
    Public Function myDatabaseTables(ByRef myTableDataSet As DataSet) As Boolean
        ' A fresh DataSet is made on every call, so tables from an earlier call never carry over.
        Dim myDataSet As New DataSet
        Dim myFlag As Boolean = False

        Try
            If (myConnectFlag) Then
                ' first read the database tables so they are ready for enumeration
                Dim myReturnFlag As Boolean = False
                Dim myDataReader As OleDb.OleDbDataReader = Nothing
                myReturnFlag = GetTables(myDataReader)
                If myReturnFlag Then
                    Dim myTables As ArrayList = New ArrayList()
                    Do While myDataReader.Read() <> False
                        myTables.Add(CType(myDataReader.GetValue(0), String))
                    Loop
                    ' The reader must be closed before the Fill commands below can run on the same
                    ' connection.
                    myDataReader.Close()
                    Dim myCount As Integer = myTables.Count
                    Dim myTableDataArray(myCount) As String
                    myTables.CopyTo(myTableDataArray)
                    ' Create a DataSet with the Tablestructures.
                    Dim i As Integer
                    Dim myTableName As String

                    For i = 0 To myCount - 1
                        myTableName = myTableDataArray(i)
                        ' WHERE False matches no rows, so Fill builds each DataTable with its
                        ' columns and types but no data. For example, a table named Orders becomes
                        ' an empty DataTable named Orders. The brackets let names that contain
                        ' spaces be used.
                        mySQL = "SELECT * FROM [" & myTableName & "] WHERE False"
                        Dim myOleDbCmd = New OleDb.OleDbCommand(mySQL, myConnection)
                        Dim myDbAdapter = New OleDb.OleDbDataAdapter(myOleDbCmd)
                        ' Naming the DataTable after the source table is what lets OnPopupDetail
                        ' find it by the tree node's text.
                        myDbAdapter.Fill(myDataSet, myTableName)
                    Next

                End If
                myTableDataSet = myDataSet
                ' When GetTables fails, the result is False while the caller still gets an empty
                ' DataSet.
                myFlag = myReturnFlag
            End If
        Catch e As Exception
            Console.WriteLine(e.ToString())
        End Try
        ' The ByRef set is always replaced, even after an exception, and then holds only the
        ' tables filled before the failure. The result is True when the connection is open, GetTables
        ' returned True and no exception occurred.
        myTableDataSet = myDataSet
        Return myFlag
    End Function

    Public Function GetQueries(ByRef myDataReader As System.Data.OleDb.OleDbDataReader) As Boolean
        Dim myOleDataReader As System.Data.OleDb.OleDbDataReader = Nothing
        Dim retFlg As Boolean = False
        Try
            If (myConnectFlag) Then
                ' Besides the ~ filter, this drops names whose last four characters are 0000. For
                ' Q1_0000, Len is 7, so Mid starts at position 4 and yields 0000, and the row is
                ' excluded.
                mySQL = "SELECT [Name] FROM MSysObjects WHERE Type=5 And " & _
                        "Left([Name],1)<>'~' And " & _
                        "Mid([Name], Len([Name]) - 3) <> '0000' " & _
                        "Order By [Name]"
                Dim myOleDbCmd = New OleDb.OleDbCommand(mySQL, myConnection)
                myOleDataReader = myOleDbCmd.ExecuteReader(CommandBehavior.SingleResult)
                retFlg = True
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try
        myDataReader = myOleDataReader
        Return retFlg
    End Function

    Public Function GetMacros(ByRef myDataReader As System.Data.OleDb.OleDbDataReader) As Boolean
        Dim myOleDataReader As System.Data.OleDb.OleDbDataReader = Nothing
        Dim retFlg As Boolean = False
        Try
            If (myConnectFlag) Then
                ' Same shape as GetTables, with a different Type value and only the ~ prefix
                ' filter.
                mySQL = "SELECT [Name] FROM MSysObjects WHERE Type=-32766 And " & _
                        "Left([Name],1)<>'~' " & _
                        "Order By [Name]"
                Dim myOleDbCmd = New OleDb.OleDbCommand(mySQL, myConnection)
                myOleDataReader = myOleDbCmd.ExecuteReader(CommandBehavior.SingleResult)
                retFlg = True
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try
        myDataReader = myOleDataReader
        Return retFlg
    End Function

    Public Function GetModules(ByRef myDataReader As System.Data.OleDb.OleDbDataReader) As Boolean
        Dim myOleDataReader As System.Data.OleDb.OleDbDataReader = Nothing
        Dim retFlg As Boolean = False
        Try
            If (myConnectFlag) Then
                ' Same shape as GetMacros, differing only in the Type value.
                mySQL = "SELECT [Name] FROM MSysObjects WHERE Type=-32761 And " & _
                        "Left([Name],1)<>'~' " & _
                        "Order By [Name]"
                Dim myOleDbCmd = New OleDb.OleDbCommand(mySQL, myConnection)
                myOleDataReader = myOleDbCmd.ExecuteReader(CommandBehavior.SingleResult)
                retFlg = True
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try
        myDataReader = myOleDataReader
        Return retFlg
    End Function

    Public Function GetReports(ByRef myDataReader As System.Data.OleDb.OleDbDataReader) As Boolean
        Dim myOleDataReader As System.Data.OleDb.OleDbDataReader = Nothing
        Dim retFlg As Boolean = False
        Try
            If (myConnectFlag) Then
                ' Same shape as GetMacros, differing only in the Type value.
                mySQL = "SELECT [Name] FROM MSysObjects WHERE Type=-32764 And " & _
                        "Left([Name],1)<>'~' " & _
                        "Order By [Name]"
                Dim myOleDbCmd = New OleDb.OleDbCommand(mySQL, myConnection)
                myOleDataReader = myOleDbCmd.ExecuteReader(CommandBehavior.SingleResult)
                retFlg = True
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try
        myDataReader = myOleDataReader
        Return retFlg
    End Function

    Public Function GetForms(ByRef myDataReader As System.Data.OleDb.OleDbDataReader) As Boolean
        Dim myOleDataReader As System.Data.OleDb.OleDbDataReader = Nothing
        Dim retFlg As Boolean = False
        Try
            If (myConnectFlag) Then
                ' Same shape as GetMacros, differing only in the Type value.
                mySQL = "SELECT [Name] FROM MSysObjects WHERE Type=-32768 And " & _
                        "Left([Name],1)<>'~' " & _
                        "Order By [Name]"
                Dim myOleDbCmd = New OleDb.OleDbCommand(mySQL, myConnection)
                myOleDataReader = myOleDbCmd.ExecuteReader(CommandBehavior.SingleResult)
                retFlg = True
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try
        myDataReader = myOleDataReader
        Return retFlg
    End Function

    Public Sub Close()
        ' Does nothing when Connect never succeeded. myConnectFlag is not changed here.
        If (myConnectFlag) Then
            myConnection.Close()
        End If

    End Sub

    ''' <summary>
    ''' Runs any SQL text through a data adapter into a new DataSet, in a table named temp. It
    ''' returns True only when Fill completes. The DataSet and the error text are handed back
    ''' through the ByRef arguments in Finally, so the caller gets them on every path.
    ''' </summary>
    Public Function ExecuteSQL(ByRef mySQL As String, ByRef myDataSet As DataSet, _
        ByRef mySQLError As String) As Boolean
        Dim myFlag As Boolean = False
        Dim myDataSet1 As New DataSet
        Dim mySQLError1 As String = Nothing
        Try
            If (myConnectFlag) Then
                Dim myOleDbCmd = New OleDb.OleDbCommand(mySQL, myConnection)
                Dim myDbAdapter = New OleDb.OleDbDataAdapter(myOleDbCmd)
                myDbAdapter.Fill(myDataSet1, "temp")
                myFlag = True
            Else
                ' With no open connection, no query is run and the caller receives this text
                ' together with an empty DataSet.
                mySQLError1 = "[Connection Failed]: Invalid Connection parameters."
            End If
        Catch e As OleDb.OleDbException
            Dim myError As OleDb.OleDbError
            ' Appends one Source and Message pair per provider error, with no separator between
            ' pairs.
            For Each myError In e.Errors
                mySQLError1 = mySQLError1 & "[Error Source]: " & myError.Source & "[Error Message]: " & myError.Message
            Next
        Finally
            ' Finally also runs when a non-OleDb exception escapes, so the outputs are set before
            ' that exception reaches the caller.
            mySQLError = mySQLError1
            myDataSet = myDataSet1
        End Try
        Return myFlag
    End Function

End Class
