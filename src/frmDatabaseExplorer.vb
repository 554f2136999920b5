' Shows a SQL Server database's tables, views and stored procedures in a tree, and lists details
' of the chosen object in a list view through right-click menus. buildTreeView connects through
' CDatabase and has it fill three DataSets, one per category, in which each object has several
' result tables named after it. It adds one tree node for each table whose first column is "Name".
' A right-click picks a menu by the selected node's parent category. Each menu handler then scans
' the matching DataSet for that object's result tables and shows the one whose first column has a
' given header.
Imports system.Data
Imports System.Data.SqlClient
Imports System.windows.forms
Imports System.Data.oledb
Imports System.ComponentModel

Partial Public Class frmDatabaseExplorer

    ''' <summary>
    ''' Points at this form itself; the constructor sets it before InitializeComponent runs.
    ''' </summary>
    Private WithEvents DatabaseExplorer As Form
    ''' <summary>
    ''' The constructor stores these four values, and buildTreeView reads them only to build the
    ''' connection string; the password stays here as plain text while the form lives.
    ''' </summary>
    Private userName As String
    Private password As String
    Private database As String
    Private SQLServer As String
    ''' <summary>
    ''' Empty until buildTreeView assigns it; the ConnectionString property exposes it.
    ''' </summary>
    Private m_sConnectString As String

    ''' <summary>
    ''' One DataSet per tree category, filled by buildTreeView and read again by the popup handlers
    ''' each time a menu item is clicked.
    ''' </summary>
    Private myTableData As New DataSet()
    Private myViewsData As New DataSet()
    Private myStoredProcData As New DataSet()

    ''' <summary>
    ''' Only stores the connection values; no connection is made until buildTreeView is called.
    ''' </summary>
    Public Sub New(ByVal userName As String, ByVal password As String, ByVal database As String, ByVal SQLServer As String)
        MyBase.New()
        DatabaseExplorer = Me
        InitializeComponent()
        Me.userName = userName
        Me.password = password
        Me.database = database
        Me.SQLServer = SQLServer
        ' Closing is routed to a handler that cancels it, so a user close never disposes the form.
        AddHandler Me.Closing, AddressOf DatabaseExplorer_OnClosing

    End Sub 'New


    Protected Sub DatabaseExplorer_OnClosing(ByVal sender As Object, ByVal e As CancelEventArgs)
        ' The form is minimized rather than closed, so its tree and DataSets stay loaded for when
        ' it is restored.
        WindowState = FormWindowState.Minimized
        e.Cancel = True
    End Sub 'DatabaseExplorer_OnClosing

    Protected Sub treeView1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Only the right button does anything; the other cases are empty.
        Select Case e.Button
            Case MouseButtons.Left
            Case MouseButtons.Right
                Dim myNode As TreeNode = Nothing
                ' The node under the pointer becomes the selection before the menu opens, because
                ' every popup handler reads treeView1.SelectedNode when its item is clicked.
                myNode = treeView1.GetNodeAt(e.X, e.Y)
                treeView1.SelectedNode = myNode
                If Not myNode Is Nothing Then
                    Dim parentNode As TreeNode
                    parentNode = myNode.Parent
                    If Not (parentNode Is Nothing) Then
                        ' Matching is by caption, so these strings must equal the category texts
                        ' given in buildTreeView. A category node's parent is the root, whose text
                        ' is the database name, so a database named "Tables" would give its
                        ' category nodes this menu.
                        If parentNode.Text = "Tables" Then
                            ShowContextMenuForTable()
                            treeView1.ContextMenu = contextMenu1
                        ElseIf parentNode.Text = "Stored Procs" Then
                            ShowContextMenuForStoredProcedure()
                            treeView1.ContextMenu = contextMenu1
                        ElseIf parentNode.Text = "Views" Then
                            ' Views share the table menu; the handlers tell them apart by the same
                            ' parent text and read myViewsData instead.
                            ShowContextMenuForTable()
                            treeView1.ContextMenu = contextMenu1
                        Else
                            ' A node in no known category gets no menu, and the list is emptied so
                            ' it does not show an earlier object's data.
                            treeView1.ContextMenu = Nothing
                            listView1.Clear()
                        End If
                    Else
                        ' The root database node has no parent, so it gets no menu either.
                        treeView1.ContextMenu = Nothing
                        listView1.Clear()

                    End If
                Else
                    ' Empty space selects no node, so it gets no menu either.
                    treeView1.ContextMenu = Nothing
                End If
            Case MouseButtons.Middle
            Case MouseButtons.None
        End Select
    End Sub

    ''' <summary>
    ''' Fill names an object's result tables after it: the first as the object, the next with 1, 2
    ''' and so on added. A table of another object whose name only contains the text is not one.
    ''' </summary>
    Private Function IsResultTableOf(ByVal myTableName As String, ByVal myObjectName As String) As Boolean
        ' Traced for "Order": "Order12" leaves "12", all digits, so True; "OrderItems" leaves
        ' "Items", so False; "Order" itself leaves an empty suffix, and All on an empty sequence
        ' gives True. The ordinal comparison makes the prefix test case-sensitive.
        Return myTableName.StartsWith(myObjectName, StringComparison.Ordinal) AndAlso _
            myTableName.Substring(myObjectName.Length).All(AddressOf Char.IsDigit)
    End Function

    Private Sub ShowContextMenuForTable()
        ' One ContextMenu serves both object kinds, so it is emptied and refilled on every
        ' right-click; without Clear the items would pile up.
        contextMenu1.MenuItems.Clear()
        ' Each item's handler reads the selected node only when clicked, not when the menu is
        ' built.
        contextMenu1.MenuItems.Add("Details", New EventHandler(AddressOf OnPopupDetail))
        contextMenu1.MenuItems.Add("Identity", New EventHandler(AddressOf OnPopupIdentity))
        contextMenu1.MenuItems.Add("FileGroups", New EventHandler(AddressOf OnPopupFileGroups))
        contextMenu1.MenuItems.Add("Constraints", New EventHandler(AddressOf OnPopupConstraints))
        contextMenu1.MenuItems.Add("References", New EventHandler(AddressOf OnPopupReferences))
        contextMenu1.MenuItems.Add("Indexes", New EventHandler(AddressOf OnPopupIndexes))
        contextMenu1.MenuItems.Add("RowGUIDcols", New EventHandler(AddressOf OnPopupGUID))
    End Sub
    ''' <summary>
    ''' Relies on the selected node having a parent, which holds because this menu is only attached
    ''' for children of "Tables" or "Views".
    ''' </summary>
    Protected Sub OnPopupDetail(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim MyData As DataSet
        If treeView1.SelectedNode.Parent.Text = "Views" Then
            MyData = myViewsData
        Else
            MyData = myTableData
        End If
        Dim MyTable As DataTable
        ' If no table matches, the list is left as it was, since it is cleared only on a match.
        For Each MyTable In MyData.Tables
            ' Only the node's own result tables match, so a node named "Order" does not match the
            ' tables for "OrderItems". Each match clears the list, so the last matching table in the
            ' DataSet is the one left showing.
            If IsResultTableOf(MyTable.TableName, treeView1.SelectedNode.Text) Then
                ' An object's result tables differ by their first column header; "Column_name"
                ' marks the column details set.
                If MyTable.Columns(0).ToString() = "Column_name" Then
                    Dim collColumn As DataColumnCollection = MyTable.Columns
                    Dim collRow As DataRowCollection = MyTable.Rows
                    ' Clear drops both the columns and the items, so headers from an earlier table
                    ' do not remain.
                    listView1.Clear()
                    listView1.View = View.Details
                    Dim MycolumnTitle As DataColumn
                    For Each MycolumnTitle In collColumn
                        Dim newHead As New ColumnHeader
                        newHead.Text = MycolumnTitle.ColumnName
                        listView1.Columns.Add(newHead)
                    Next

                    Dim MyRow As DataRow
                    For Each MyRow In collRow
                        ' One string per column, in the same order as the headers added above; a
                        ' DBNull value turns into empty text through ToString.
                        Dim arr(collColumn.Count) As String
                        Dim i As Integer = 0
                        Dim MyColumn As DataColumn
                        For Each MyColumn In collColumn
                            arr(i) = MyRow(MyColumn).ToString()
                            i += 1
                        Next
                        ' The first string becomes the item text and the rest become subitems
                        ' under the later headers.
                        Dim lvItem As New ListViewItem(arr)
                        listView1.Items.Add(lvItem)
                    Next
                End If
            End If
        Next


    End Sub
    ''' <summary>
    ''' Same pattern as OnPopupDetail; the table is picked by a first column named "Identity".
    ''' </summary>
    Protected Sub OnPopupIdentity(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim MyData As DataSet
        If treeView1.SelectedNode.Parent.Text = "Views" Then
            MyData = myViewsData
        Else
            MyData = myTableData
        End If
        Dim MyTable As DataTable
        For Each MyTable In MyData.Tables
            If IsResultTableOf(MyTable.TableName, treeView1.SelectedNode.Text) Then
                ' Marks the identity result set.
                If MyTable.Columns(0).ToString() = "Identity" Then
                    Dim collColumn As DataColumnCollection = MyTable.Columns
                    Dim collRow As DataRowCollection = MyTable.Rows
                    listView1.Clear()
                    listView1.View = View.Details
                    Dim MycolumnTitle As DataColumn
                    For Each MycolumnTitle In collColumn
                        Dim newHead As New ColumnHeader
                        newHead.Text = MycolumnTitle.ColumnName
                        listView1.Columns.Add(newHead)
                    Next

                    Dim MyRow As DataRow
                    For Each MyRow In collRow
                        Dim arr(collColumn.Count) As String
                        Dim i As Integer = 0
                        Dim MyColumn As DataColumn
                        For Each MyColumn In collColumn
                            arr(i) = MyRow(MyColumn).ToString()
                            i += 1
                        Next
                        Dim lvItem As New ListViewItem(arr)
                        listView1.Items.Add(lvItem)
                    Next
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same pattern; the table is picked by a first column named "Data_located_on_filegroup".
    ''' </summary>
    Protected Sub OnPopupFileGroups(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim MyData As DataSet
        If treeView1.SelectedNode.Parent.Text = "Views" Then
            MyData = myViewsData
        Else
            MyData = myTableData
        End If
        Dim MyTable As DataTable
        For Each MyTable In MyData.Tables
            If IsResultTableOf(MyTable.TableName, treeView1.SelectedNode.Text) Then
                If MyTable.Columns(0).ToString() = "Data_located_on_filegroup" Then
                    Dim collColumn As DataColumnCollection = MyTable.Columns
                    Dim collRow As DataRowCollection = MyTable.Rows
                    listView1.Clear()
                    listView1.View = View.Details
                    Dim MycolumnTitle As DataColumn
                    For Each MycolumnTitle In collColumn
                        Dim newHead As New ColumnHeader
                        newHead.Text = MycolumnTitle.ColumnName
                        listView1.Columns.Add(newHead)
                    Next

                    Dim MyRow As DataRow
                    For Each MyRow In collRow
                        Dim arr(collColumn.Count) As String
                        Dim i As Integer = 0
                        Dim MyColumn As DataColumn
                        For Each MyColumn In collColumn
                            arr(i) = MyRow(MyColumn).ToString()
                            i += 1
                        Next
                        Dim lvItem As New ListViewItem(arr)
                        listView1.Items.Add(lvItem)
                    Next
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same pattern; the table is picked by a first column named "constraint_type".
    ''' </summary>
    Protected Sub OnPopupConstraints(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MyData As DataSet
        If treeView1.SelectedNode.Parent.Text = "Views" Then
            MyData = myViewsData
        Else
            MyData = myTableData
        End If
        Dim MyTable As DataTable
        For Each MyTable In MyData.Tables
            If IsResultTableOf(MyTable.TableName, treeView1.SelectedNode.Text) Then
                If MyTable.Columns(0).ToString() = "constraint_type" Then
                    Dim collColumn As DataColumnCollection = MyTable.Columns
                    Dim collRow As DataRowCollection = MyTable.Rows
                    listView1.Clear()
                    listView1.View = View.Details
                    Dim MycolumnTitle As DataColumn
                    For Each MycolumnTitle In collColumn
                        Dim newHead As New ColumnHeader
                        newHead.Text = MycolumnTitle.ColumnName
                        listView1.Columns.Add(newHead)
                    Next
                    Dim MyRow As DataRow
                    For Each MyRow In collRow
                        Dim arr(collColumn.Count) As String
                        Dim i As Integer = 0
                        Dim MyColumn As DataColumn
                        For Each MyColumn In collColumn
                            arr(i) = MyRow(MyColumn).ToString()
                            i += 1
                        Next
                        Dim lvItem As New ListViewItem(arr)
                        listView1.Items.Add(lvItem)
                    Next
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same pattern; the marker here is a full phrase, "Table is referenced by foreign key",
    ''' matched exactly.
    ''' </summary>
    Protected Sub OnPopupReferences(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MyData As DataSet
        If treeView1.SelectedNode.Parent.Text = "Views" Then
            MyData = myViewsData
        Else
            MyData = myTableData
        End If
        Dim MyTable As DataTable
        For Each MyTable In MyData.Tables
            If IsResultTableOf(MyTable.TableName, treeView1.SelectedNode.Text) Then
                If MyTable.Columns(0).ToString() = "Table is referenced by foreign key" Then
                    Dim collColumn As DataColumnCollection = MyTable.Columns
                    Dim collRow As DataRowCollection = MyTable.Rows
                    listView1.Clear()
                    listView1.View = View.Details
                    Dim MycolumnTitle As DataColumn
                    For Each MycolumnTitle In collColumn
                        Dim newHead As New ColumnHeader
                        newHead.Text = MycolumnTitle.ColumnName
                        listView1.Columns.Add(newHead)
                    Next

                    Dim MyRow As DataRow
                    For Each MyRow In collRow
                        Dim arr(collColumn.Count) As String
                        Dim i As Integer = 0
                        Dim MyColumn As DataColumn
                        For Each MyColumn In collColumn
                            arr(i) = MyRow(MyColumn).ToString()
                            i += 1
                        Next
                        Dim lvItem As New ListViewItem(arr)
                        listView1.Items.Add(lvItem)
                    Next
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same pattern; the table is picked by a first column named "RowGuidCol".
    ''' </summary>
    Protected Sub OnPopupGUID(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MyData As DataSet
        If treeView1.SelectedNode.Parent.Text = "Views" Then
            MyData = myViewsData
        Else
            MyData = myTableData
        End If
        Dim MyTable As DataTable
        For Each MyTable In MyData.Tables
            If IsResultTableOf(MyTable.TableName, treeView1.SelectedNode.Text) Then
                If MyTable.Columns(0).ToString() = "RowGuidCol" Then
                    Dim collColumn As DataColumnCollection = MyTable.Columns
                    Dim collRow As DataRowCollection = MyTable.Rows
                    listView1.Clear()
                    listView1.View = View.Details
                    Dim MycolumnTitle As DataColumn
                    For Each MycolumnTitle In collColumn
                        Dim newHead As New ColumnHeader
                        newHead.Text = MycolumnTitle.ColumnName
                        listView1.Columns.Add(newHead)
                    Next

                    Dim MyRow As DataRow
                    For Each MyRow In collRow
                        Dim arr(collColumn.Count) As String
                        Dim i As Integer = 0
                        Dim MyColumn As DataColumn
                        For Each MyColumn In collColumn
                            arr(i) = MyRow(MyColumn).ToString()
                            i += 1
                        Next
                        Dim lvItem As New ListViewItem(arr)
                        listView1.Items.Add(lvItem)
                    Next
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Same pattern; the table is picked by a first column named "index_name".
    ''' </summary>
    Protected Sub OnPopupIndexes(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MyData As DataSet
        If treeView1.SelectedNode.Parent.Text = "Views" Then
            MyData = myViewsData
        Else
            MyData = myTableData
        End If
        Dim MyTable As DataTable
        For Each MyTable In MyData.Tables
            If IsResultTableOf(MyTable.TableName, treeView1.SelectedNode.Text) Then
                If MyTable.Columns(0).ToString() = "index_name" Then
                    Dim collColumn As DataColumnCollection = MyTable.Columns
                    Dim collRow As DataRowCollection = MyTable.Rows
                    listView1.Clear()
                    listView1.View = View.Details
                    Dim MycolumnTitle As DataColumn
                    For Each MycolumnTitle In collColumn
                        Dim newHead As New ColumnHeader
                        newHead.Text = MycolumnTitle.ColumnName
                        listView1.Columns.Add(newHead)
                    Next

                    Dim MyRow As DataRow
                    For Each MyRow In collRow

                        Dim arr(collColumn.Count) As String
                        Dim i As Integer = 0
                        Dim MyColumn As DataColumn
                        For Each MyColumn In collColumn
                            arr(i) = MyRow(MyColumn).ToString()
                            i += 1
                        Next


                        Dim lvItem As New ListViewItem(arr)
                        listView1.Items.Add(lvItem)
                    Next


                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Procedures get a single item, whose handler reads myStoredProcData.
    ''' </summary>
    Private Sub ShowContextMenuForStoredProcedure()
        contextMenu1.MenuItems.Clear()
        contextMenu1.MenuItems.Add("Parameters", New EventHandler(AddressOf OnPopupParameters))

    End Sub

    ''' <summary>
    ''' Returns the string last built by buildTreeView, password included; before that call it is
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property ConnectionString() As String
        Get
            Return m_sConnectString
        End Get
    End Property

    ''' <summary>
    ''' The result reports only whether the connection opened; a failed category fetch still returns
    ''' True.
    ''' </summary>
    Public Function buildTreeView() As Boolean

        Dim ConnectionSuccess As Boolean = False
        Dim myDB As New CDatabase()
        ' OLE DB string for the SQLOLEDB provider, built from the constructor values. Persist
        ' Security Info = False keeps the password out of the connection's own string once it is
        ' open, but m_sConnectString still holds it in full.
        ' The builder quotes a value that holds a semicolon or a quote, so it stays one value.
        Dim myParameters As New System.Data.Common.DbConnectionStringBuilder()
        ' The provider entry makes this an OLE DB string for SQL Server rather than a SqlClient
        ' one.
        myParameters("Provider") = "SQLOLEDB.1"
        myParameters("Persist Security Info") = False
        myParameters("Initial Catalog") = Me.database
        myParameters("Data Source") = Me.SQLServer
        myParameters("User ID") = Me.userName
        myParameters("Password") = Me.password
        Dim myConnectString As String = myParameters.ConnectionString
        m_sConnectString = myConnectString

        ' CDatabase gets the string before Connect, which reports success as a Boolean.
        myDB.connectString = myConnectString
        ConnectionSuccess = myDB.Connect()
        If ConnectionSuccess = True Then
            Dim parentNode As TreeNode

            ' The root node's text is the database name; the category nodes under it carry the
            ' captions that treeView1_MouseDown compares.
            parentNode = New TreeNode(database)
            Dim InfoGetSuccess As Boolean = False
            ' On False the "Tables" category is left out entirely, but views and procedures are
            ' still fetched.
            InfoGetSuccess = myDB.myDatabaseTables(myTableData)
            If InfoGetSuccess = True Then
                Dim ArrayOfNodes As New ArrayList()
                Dim MyTable As DataTable
                For Each MyTable In myTableData.Tables
                    ' Only an object's "Name" result table makes a node; its other result tables
                    ' stay in the DataSet for the popup handlers.
                    If MyTable.Columns(0).ToString() = "Name" Then
                        Dim childNode As New TreeNode()
                        ' The node text is the DataTable name, which the popup handlers later look
                        ' up with IsResultTableOf.
                        childNode.Text = MyTable.TableName
                        ArrayOfNodes.Add(childNode)
                    End If
                Next
                Dim count As Integer = ArrayOfNodes.Count
                ' An upper bound of count - 1 gives exactly count slots; with 0 tables the bound
                ' is -1, an empty array, so the category node appears with no children.
                Dim Mynodes(count - 1) As TreeNode
                ArrayOfNodes.CopyTo(Mynodes)
                Dim myTreeNode As TreeNode
                myTreeNode = New TreeNode("Tables", Mynodes)
                parentNode.Nodes.Add(myTreeNode)

            End If
            ' Views follow the same steps into myViewsData under a "Views" node.
            InfoGetSuccess = myDB.myDatabaseView(myViewsData)
            If InfoGetSuccess = True Then
                Dim ArrayOfNodes As New ArrayList()
                Dim MyTable As DataTable
                For Each MyTable In myViewsData.Tables
                    If MyTable.Columns(0).ToString() = "Name" Then
                        Dim childNode As New TreeNode()
                        childNode.Text = MyTable.TableName
                        ArrayOfNodes.Add(childNode)
                    End If
                Next

                Dim count As Integer = ArrayOfNodes.Count
                Dim Mynodes(count - 1) As TreeNode
                ArrayOfNodes.CopyTo(Mynodes)
                Dim myTreeNode As TreeNode
                myTreeNode = New TreeNode("Views", Mynodes)
                parentNode.Nodes.Add(myTreeNode)

            End If

            ' Stored procedures follow the same steps into myStoredProcData under "Stored Procs",
            ' the caption that picks the procedure menu.
            InfoGetSuccess = myDB.myDatabaseStoredProcs(myStoredProcData)
            If InfoGetSuccess = True Then
                Dim ArrayOfNodes As New ArrayList()
                Dim MyTable As DataTable
                For Each MyTable In myStoredProcData.Tables
                    If MyTable.Columns(0).ToString() = "Name" Then
                        Dim childNode As New TreeNode()
                        childNode.Text = MyTable.TableName
                        ArrayOfNodes.Add(childNode)
                    End If
                Next

                Dim count As Integer = ArrayOfNodes.Count
                Dim Mynodes(count - 1) As TreeNode
                ArrayOfNodes.CopyTo(Mynodes)
                Dim myTreeNode As TreeNode
                myTreeNode = New TreeNode("Stored Procs", Mynodes)
                parentNode.Nodes.Add(myTreeNode)

            End If

            ' The data sets are filled, so the connection is no longer needed.
            myDB.Close()
            ' The root is added only after all categories are built. The tree is not cleared
            ' first, so a second successful call adds a second root.
            treeView1.Nodes.Add(parentNode)
        Else
            ' On failure nothing is added to the tree, and the caller sees False.
            MessageBox.Show(Me, "Error in the connection Parameters, retry.")
        End If
        Return ConnectionSuccess
    End Function


    ''' <summary>
    ''' Unlike the table handlers, this one does not look at the node's parent: the procedure menu
    ''' is only attached under "Stored Procs", so it always reads myStoredProcData.
    ''' </summary>
    Protected Sub OnPopupParameters(ByVal sender As Object, ByVal e As System.EventArgs)


        Dim MyTable As DataTable
        For Each MyTable In myStoredProcData.Tables
            If IsResultTableOf(MyTable.TableName, treeView1.SelectedNode.Text) Then
                ' "Parameter_name" marks the procedure's parameter result table; the last match in
                ' the DataSet is what stays shown.
                If MyTable.Columns(0).ToString() = "Parameter_name" Then
                    Dim collColumn As DataColumnCollection = MyTable.Columns
                    Dim collRow As DataRowCollection = MyTable.Rows
                    listView1.Clear()
                    listView1.View = View.Details
                    Dim MycolumnTitle As DataColumn
                    For Each MycolumnTitle In collColumn
                        Dim newHead As New ColumnHeader
                        newHead.Text = MycolumnTitle.ColumnName
                        listView1.Columns.Add(newHead)
                    Next

                    Dim MyRow As DataRow
                    For Each MyRow In collRow
                        Dim arr(collColumn.Count) As String
                        Dim i As Integer = 0
                        Dim MyColumn As DataColumn
                        For Each MyColumn In collColumn
                            arr(i) = MyRow(MyColumn).ToString()
                            i += 1
                        Next
                        Dim lvItem As New ListViewItem(arr)
                        listView1.Items.Add(lvItem)
                    Next
                End If
            End If

        Next

    End Sub

End Class
