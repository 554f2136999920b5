''' <summary>
''' A query window that runs the text typed in richTextBox1 against a database and shows the results
''' in tabbed list views. button1_Click and the Ctrl+E key handler both pick a connection string
''' from myChoice and, when that is Both, from the combo box text. They then call Execute, which
''' opens a CDatabase, runs the SQL and passes either the filled data set or the error text to the
''' matching DisplayData overload. Connection strings come from the constructor or the write-only
''' properties and have to be set before a query runs. Each display call first removes every tab
''' page except the first, so results from an earlier run do not remain.
''' </summary>
Public Class QueryForm

    ''' <summary>
    ''' Used whenever the choice is not Access-only, and under Both whenever the combo box does not
    ''' read "Access"; set by the one-argument constructor or by ConnectSQL.
    ''' </summary>
    Dim m_sConnectionString As String
    Dim m_sConnectionStringAccess As String
    ''' <summary>
    ''' Until myChoice is assigned this holds SQLDatabase, the enum's zero member, so an
    ''' unconfigured form queries through m_sConnectionString.
    ''' </summary>
    Dim m_myChoice As DatabaseChoice
    Public Property myChoice() As DatabaseChoice
        Get
            myChoice = m_myChoice
        End Get
        Set(ByVal Value As DatabaseChoice)
            m_myChoice = Value
        End Set
    End Property
    Public WriteOnly Property ConnectSQL() As String
        Set(ByVal Value As String)
            m_sConnectionString = Value
        End Set
    End Property

    Public WriteOnly Property ConnectAccess() As String
        Set(ByVal Value As String)
            m_sConnectionStringAccess = Value
        End Set
    End Property
    ''' <summary>
    ''' Leaves the combo box disabled and without items, so under Both its empty text always selects
    ''' the SQL string; it also attaches the Ctrl+E handler.
    ''' </summary>
    Public Sub New(ByRef ConnectionString As String)
        MyBase.New()

        InitializeComponent()
        m_sConnectionString = ConnectionString
        cmbDatabase.Enabled = False
        AddHandler Me.richTextBox1.KeyDown, AddressOf richTextBox1_OnKeyDown
    End Sub
    Private WithEvents QueryAnalyzer As System.Windows.Forms.Form
    Public Sub New()
        MyBase.New()
        QueryAnalyzer = Me

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' These labels have to match the "Access" literal tested in both run handlers exactly, or
        ' every run goes to the SQL string.
        Me.cmbDatabase.Items.Add("Access")
        Me.cmbDatabase.Items.Add("SQL Server")

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Enum DatabaseChoice
        SQLDatabase
        AccessDatbase
        Both
    End Enum

    Protected Sub button1_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim myConnectionString As String
        ' Under Both, only the exact text "Access" selects the Access string; any other text,
        ' including empty, falls through to the SQL string.
        If m_myChoice = DatabaseChoice.Both Then
            If cmbDatabase.Text = "Access" Then
                myConnectionString = m_sConnectionStringAccess
            Else
                myConnectionString = m_sConnectionString
            End If
        ElseIf m_myChoice = DatabaseChoice.AccessDatbase Then
            myConnectionString = m_sConnectionStringAccess
        Else
            myConnectionString = m_sConnectionString
        End If
        Execute(myConnectionString)

    End Sub
    Protected Sub richTextBox1_OnKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Ctrl+E repeats the button's connection selection, and setting Handled keeps the
        ' keystroke from reaching the text box.
        If e.Control AndAlso e.KeyCode = Keys.E Then
            Dim myConnectionString As String
            If m_myChoice = DatabaseChoice.Both Then
                If cmbDatabase.Text = "Access" Then
                    myConnectionString = m_sConnectionStringAccess
                Else
                    myConnectionString = m_sConnectionString
                End If
            ElseIf m_myChoice = DatabaseChoice.AccessDatbase Then
                myConnectionString = m_sConnectionStringAccess
            Else
                myConnectionString = m_sConnectionString
            End If

            Execute(myConnectionString)
            e.Handled = True
        End If
    End Sub
    Private Sub Execute(ByRef connString As String)
        Dim myDatabase As DataExplorer.CDatabase
        myDatabase = New DataExplorer.CDatabase(connString)
        Dim myDataSet As System.Data.DataSet
        Dim mySQLErrors As String
        ' When Connect returns False, nothing is displayed and no message appears, so the previous
        ' results stay on screen.
        If myDatabase.Connect() Then
            myDataSet = Nothing

            ' A True result sends the data set to the grid overload and a False result sends the
            ' error text to the string overload, chosen by argument type.
            If myDatabase.ExecuteSQL(Me.richTextBox1.Text, myDataSet, mySQLErrors) Then
                Me.DisplayData(myDataSet)

            Else
                DisplayData(mySQLErrors)

            End If
            ' Each run opens its own connection, so it is closed once the results are shown.
            myDatabase.Close()
        End If
    End Sub

    ''' <summary>
    ''' Each table gets its own tab: the first reuses ListView1 on TabPage1 and the rest get new
    ''' pages. Any exception, including one from a Nothing data set, ends in a generic message box.
    ''' </summary>
    Private Sub DisplayData(ByRef myDataSet As DataSet)
        Try
            Dim iObjectIndex, i, Tablecount As Integer
            Dim aryLvw() As ListView
            Dim myDataTable As DataTable
            Dim aryTabPage() As TabPage
            Tablecount = myDataSet.Tables.Count
            i = TabControl1.TabCount
            Dim iClear As Integer
            ' Steps backward so removing a page does not shift the index of pages still to remove;
            ' page 0 (TabPage1 with ListView1) is always kept for the first result. Disposing a page
            ' removes it and frees its list view.
            For iClear = i - 1 To 1 Step -1
                TabControl1.Controls(iClear).Dispose()
            Next
            ' ReDim takes an upper bound, so each array has Tablecount+1 slots, but only indexes 0
            ' to Tablecount-1 are filled. With 3 tables, pages 1 and 2 are built.
            ReDim aryLvw(Tablecount)
            ReDim aryTabPage(Tablecount)

            aryLvw(0) = ListView1
            For iObjectIndex = 1 To Tablecount - 1 Step 1


                aryLvw(iObjectIndex) = New ListView
                aryLvw(iObjectIndex).Size = ListView1.Size
                aryLvw(iObjectIndex).ForeColor = System.Drawing.SystemColors.WindowText
                aryLvw(iObjectIndex).TabIndex = iObjectIndex
                aryLvw(iObjectIndex).Anchor = System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom

                ' The + binds before &, so index 1 gives the caption "Result2", which numbers the
                ' pages from the reused first tab.
                aryTabPage(iObjectIndex) = New TabPage("Result" & iObjectIndex + 1)
                aryTabPage(iObjectIndex).Size = TabPage1.Size
                aryTabPage(iObjectIndex).TabIndex = iObjectIndex
                aryTabPage(iObjectIndex).Anchor = System.Windows.Forms.AnchorStyles.Top
                TabControl1.Controls.Add(aryTabPage(iObjectIndex))
                aryTabPage(iObjectIndex).Controls.Add(aryLvw(iObjectIndex))
            Next iObjectIndex

            Dim myDataColumn As DataColumn
            Dim myDataRow As DataRow
            Dim myColumnHeader As ColumnHeader
            Dim myItem As ListViewItem
            Dim myItemString() As String
            i = 0
            For Each myDataTable In myDataSet.Tables

                ' Clear removes columns as well as items, so headers from an earlier run on
                ' ListView1 are not added a second time.
                aryLvw(i).Clear()
                aryLvw(i).View = System.Windows.Forms.View.Details
                For Each myDataColumn In myDataTable.Columns

                    myColumnHeader = New ColumnHeader
                    myColumnHeader.Text = myDataColumn.ColumnName
                    aryLvw(i).Columns.Add(myColumnHeader)

                Next

                For Each myDataRow In myDataTable.Rows
                    ReDim myItemString(myDataTable.Columns.Count)
                    iObjectIndex = 0
                    ' Values are filled in column order from index 0, so each item's subitems line
                    ' up with the headers added above.
                    For Each myDataColumn In myDataTable.Columns
                        myItemString(iObjectIndex) = myDataRow.Item(myDataColumn).ToString
                        iObjectIndex += 1
                    Next
                    myItem = New ListViewItem(myItemString)
                    aryLvw(i).Items.Add(myItem)

                Next
                i += 1
            Next
        Catch ex As Exception

            MessageBox.Show(Me, "Error in Displaying Result", "Display Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Removes the extra result tabs and shows the error as the single item of a one-column list in
    ''' ListView1; unlike the data-set overload, it has no Try block.
    ''' </summary>
    Private Sub DisplayData(ByRef mySQLError As String)
        Dim Tablecount As Integer

        Tablecount = TabControl1.TabCount
        Dim iClear As Integer
        For iClear = Tablecount - 1 To 1 Step -1
            TabControl1.Controls(iClear).Dispose()
        Next
        ListView1.Clear()
        ListView1.View = System.Windows.Forms.View.Details
        Dim myColumnHeader As ColumnHeader


        myColumnHeader = New ColumnHeader
        myColumnHeader.Text = "SQL Query returns Error"

        ListView1.Columns.Add(myColumnHeader)
        ListView1.Items.Add(mySQLError)


    End Sub

End Class
