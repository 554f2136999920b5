''' <summary>
''' Holds one OLE DB connection and lists the tables, stored procedures and views of a SQL Server
''' database. Every query method works only after Connect has returned True.
''' </summary>
Public Class CDatabase

    '----connection parameters
    Private m_strConnect As String
    Public Property connectString() As String
        Get
            connectString = m_strConnect
        End Get
        Set(ByVal Value As String)
            m_strConnect = Value
        End Set
    End Property

    '----connection object
    Private myConnection As OleDb.OleDbConnection = Nothing
    '----connection status flag
    Private myConnectFlag As Boolean = False
    '----sql string 
    Private mySQL As String = Nothing

    '----constructor using default values
    Public Sub New()
    End Sub

    '----constructor using strings
    Public Sub New(ByRef strConnect As String)
        m_strConnect = strConnect
    End Sub

    '----connect to the database
    Public Function Connect() As Boolean

        Try
            '----close an earlier connection; the flag is set again only if this one opens
            Close()
            myConnectFlag = False
            '----create/open the connection
            myConnection = New OleDb.OleDbConnection(m_strConnect)
            myConnection.Open()
            '----set connect flag
            myConnectFlag = True

        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try

        ' A failed Open only writes to the console and leaves myConnectFlag False. The Boolean
        ' result is the caller's only sign of failure.
        Connect = myConnectFlag

    End Function

    '----get the list of tables from database
    Private Function GetTables(ByRef myDataReader As OleDb.OleDbDataReader) As Boolean

        Dim myTableDataReader As OleDb.OleDbDataReader = Nothing
        Dim bSuccess As Boolean = False

        Try
            ' Without a connection this returns False and passes back Nothing as the reader.
            If myConnectFlag Then

                '----create sql command
                mySQL = "SELECT Name FROM SysObjects WHERE Type='U' "

                Dim myTableCommand As New OleDb.OleDbCommand(mySQL, myConnection)

                '----execute the query
                myTableDataReader = myTableCommand.ExecuteReader(CommandBehavior.SingleResult)

                bSuccess = True

            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try

        '----pass back the table datareader
        myDataReader = myTableDataReader
        GetTables = bSuccess

    End Function

    '----get database tables
    Public Function myDatabaseTables(ByRef myTableDataSet As DataSet) As Boolean
        '----result table
        Dim DS As New DataSet
        Dim bSuccess As Boolean = False

        Try

            '----check if we have a connection
            If myConnectFlag Then
                Dim myTablesReader As OleDb.OleDbDataReader = Nothing
                Dim bRet As Boolean = False

                '----get the table list reader
                bRet = GetTables(myTablesReader)

                '----if successful
                If bRet Then

                    '----fill a arraylist with tablenames
                    Dim alTableList As ArrayList
                    alTableList = New ArrayList
                    While myTablesReader.Read
                        ' get data
                        alTableList.Add(CStr(myTablesReader.GetValue(0)))
                    End While
                    ' The list reader is closed before the sp_help commands run, so the connection
                    ' has no open reader while they execute.
                    myTablesReader.Close()

                    Dim tnum As Integer = alTableList.Count
                    ' In Visual Basic, tables(tnum) sets the upper bound, not the length. Three
                    ' names give slots 0 to 3, and the loop reads only 0 to 2.
                    Dim tables(tnum) As String
                    '----get items and add them to array
                    alTableList.CopyTo(tables)

                    For i As Integer = 0 To tnum - 1
                        Dim strObjectName As String = tables(i)

                        ' Doubling "]" keeps a name inside its brackets: a]b becomes [a]]b].
                        mySQL = "sp_help [" + strObjectName.Replace("]", "]]") + "]"
                        Dim mySQLCommand As New OleDb.OleDbCommand(mySQL, myConnection)
                        Dim myDataAdapter As New OleDb.OleDbDataAdapter(mySQLCommand)
                        ' sp_help returns several result sets. Fill names the tables strObjectName,
                        ' then with 1, 2 and so on added, so one object gives several DataTables.
                        myDataAdapter.Fill(DS, strObjectName)

                    Next
                End If

                '----pass back the dataset
                myTableDataSet = DS
                ' This is also reached when the list query failed. The caller then gets False with
                ' an empty DataSet.
                bSuccess = bRet

            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try

        '----pass back the dataset values even if it was changed by error
        myTableDataSet = DS
        myDatabaseTables = bSuccess

    End Function

    '----get the list of storedprocs from database
    Private Function GetStoredProcs(ByRef myDataReader As OleDb.OleDbDataReader) As Boolean

        Dim myStoredProcDataReader As OleDb.OleDbDataReader = Nothing
        Dim bSuccess As Boolean = False

        Try
            If myConnectFlag Then

                '----create sql command
                mySQL = "SELECT * FROM SysObjects WHERE Type='P' "

                Dim myStoreProcCommand As New OleDb.OleDbCommand(mySQL, myConnection)

                '----execute the query
                myStoredProcDataReader = myStoreProcCommand.ExecuteReader(CommandBehavior.SingleResult)

                bSuccess = True

            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try

        '----pass back the table datareader
        myDataReader = myStoredProcDataReader
        GetStoredProcs = bSuccess

    End Function

    '----get database storedprocs
    Public Function myDatabaseStoredProcs(ByRef myTableDataSet As DataSet) As Boolean
        '----result table
        Dim DS As New DataSet
        Dim bSuccess As Boolean = False

        Try

            '----check if we have a connection
            If myConnectFlag Then
                Dim myTablesReader As OleDb.OleDbDataReader = Nothing
                Dim bRet As Boolean = False

                '----get the storedproc list reader
                bRet = GetStoredProcs(myTablesReader)

                '----if successful
                If bRet Then

                    '----fill a arraylist with storedproc names
                    Dim alTableList As ArrayList
                    alTableList = New ArrayList
                    While myTablesReader.Read
                        ' get data
                        alTableList.Add(CStr(myTablesReader.GetValue(0)))
                    End While
                    myTablesReader.Close()

                    Dim tnum As Integer = alTableList.Count
                    Dim tables(tnum) As String
                    '----get items and add them to array
                    alTableList.CopyTo(tables)

                    For i As Integer = 0 To tnum - 1
                        Dim strObjectName As String = tables(i)

                        mySQL = "sp_help [" + strObjectName.Replace("]", "]]") + "]"
                        Dim mySQLCommand As New OleDb.OleDbCommand(mySQL, myConnection)
                        Dim myDataAdapter As New OleDb.OleDbDataAdapter(mySQLCommand)
                        myDataAdapter.Fill(DS, strObjectName)

                    Next
                End If

                '----pass back the dataset
                myTableDataSet = DS
                bSuccess = bRet

            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try

        '----pass back the dataset values even if it was changed by error
        myTableDataSet = DS
        myDatabaseStoredProcs = bSuccess

    End Function

    '----get the list of views from database
    Private Function GetViews(ByRef myDataReader As OleDb.OleDbDataReader) As Boolean

        Dim myViewDataReader As OleDb.OleDbDataReader = Nothing
        Dim bSuccess As Boolean = False

        ' There is no myConnectFlag check here. The only caller, myDatabaseView, checks it first.
        Try

            '----create sql command
            mySQL = "SELECT * FROM SysObjects WHERE Type='V' "

            Dim myViewCommand As New OleDb.OleDbCommand(mySQL, myConnection)

            '----execute the query
            myViewDataReader = myViewCommand.ExecuteReader(CommandBehavior.SingleResult)

            bSuccess = True

        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try

        '----pass back the view datareader
        myDataReader = myViewDataReader
        GetViews = bSuccess

    End Function

    '----get database views
    Public Function myDatabaseView(ByRef myTableDataSet As DataSet) As Boolean
        '----result table
        Dim DS As New DataSet
        Dim bSuccess As Boolean = False

        Try

            '----check if we have a connection
            If myConnectFlag Then
                Dim myViewReader As OleDb.OleDbDataReader = Nothing
                Dim bRet As Boolean = False

                '----get the view list reader
                bRet = GetViews(myViewReader)

                '----if successful
                If bRet Then

                    Dim alViewList As ArrayList
                    alViewList = New ArrayList
                    While myViewReader.Read
                        ' get data
                        alViewList.Add(CStr(myViewReader.GetValue(0)))
                    End While
                    myViewReader.Close()

                    Dim tnum As Integer = alViewList.Count
                    Dim tables(tnum) As String
                    '----get items and add them to array
                    alViewList.CopyTo(tables)

                    For i As Integer = 0 To tnum - 1
                        Dim strObjectName As String = tables(i)

                        mySQL = "sp_help [" + strObjectName.Replace("]", "]]") + "]"
                        Dim mySQLCommand As New OleDb.OleDbCommand(mySQL, myConnection)
                        Dim myDataAdapter As New OleDb.OleDbDataAdapter(mySQLCommand)
                        myDataAdapter.Fill(DS, strObjectName)

                    Next
                End If

                '----pass back the dataset
                myTableDataSet = DS
                bSuccess = bRet

            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try

        '----pass back the dataset values even if it was changed by error
        myTableDataSet = DS
        myDatabaseView = bSuccess

    End Function

    '----close connection
    Public Sub Close()
        ' Close is skipped when Connect never succeeded.
        If myConnectFlag Then myConnection.Close()
    End Sub

    '----execute an external sql - execute a sql
    Public Function ExecuteSQL(ByRef mySQL As String, ByRef myDataSet As DataSet, ByRef mySQLError As String) As Boolean

        Dim DS As New DataSet
        Dim strErrorMsg As String = Nothing
        Dim bSuccess As Boolean = False

        Try

            ' Only OleDbException is caught. Any other exception propagates, but the Finally block
            ' still sets both ByRef outputs first.
            If myConnectFlag Then
                '----create sql command
                Dim myTableCommand As New OleDb.OleDbCommand(mySQL, myConnection)
                ' The user's text runs as given. Several result sets fill temp, temp1 and so on. A
                ' statement that returns no rows leaves DS with no tables but still counts as
                ' success.
                Dim myTableAdapter As New OleDb.OleDbDataAdapter(myTableCommand)

                '----fill
                myTableAdapter.Fill(DS, "temp")
                bSuccess = True
            Else
                '----set the error msg
                strErrorMsg = "[Connection Failed]: Invalid Connection parameters."
            End If

        Catch objException As OleDb.OleDbException

            '----if there are any errors get these
            For Each objError As OleDb.OleDbError In objException.Errors

                ' strErrorMsg starts as Nothing, which Visual Basic treats as an empty string in
                ' concatenation. Each provider error appends a Source and Message pair with no
                ' separator between errors.
                strErrorMsg += "[Error Source]: " + objError.Source + "[Error Message]: " + objError.Message

            Next
        Finally
            '----set the error message
            mySQLError = strErrorMsg
            ' The partly filled DataSet is returned even when Fill failed partway.
            myDataSet = DS
        End Try

        ExecuteSQL = bSuccess

    End Function

End Class
