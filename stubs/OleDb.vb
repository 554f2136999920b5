'---- Stand-in for System.Data.OleDb, which Mono does not implement ("OleDb is not implemented").
'---- It is compiled into DataExplorer only where the build is not on Windows, and holds only the
'---- members that the program calls. "Provider=SQLOLEDB" hands on to a PostgreSQL server through
'---- System.Data.Odbc and the "PostgreSQL Unicode" driver, and serves SysObjects and sp_help from
'---- PostgreSQL's catalog. "Provider=Microsoft.Jet.OLEDB.4.0" hands on to a SQLite file through
'---- Mono.Data.Sqlite, and serves MSysObjects and the Jet functions Left, Mid and Len.
Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' OleDbError here has a public constructor and only Source and Message, unlike
    ''' System.Data.OleDb, whose OleDbError is made only by the provider and also carries
    ''' NativeError and SQLState.
    ''' </summary>
    Public Class OleDbError
        Private m_sSource As String
        Private m_sMessage As String

        Public Sub New(ByVal source As String, ByVal message As String)
            m_sSource = source
            m_sMessage = message
        End Sub

        Public ReadOnly Property Source() As String
            Get
                Return m_sSource
            End Get
        End Property

        Public ReadOnly Property Message() As String
            Get
                Return m_sMessage
            End Get
        End Property
    End Class

    Public Class OleDbException
        Inherits Exception
        Private m_Errors As OleDbError()

        ''' <summary>
        ''' OleDbException has public constructors in this stub, unlike System.Data.OleDb, where
        ''' only the provider creates one.
        ''' </summary>
        Public Sub New(ByVal source As String, ByVal message As String)
            Me.New(New OleDbError() {New OleDbError(source, message)})
        End Sub

        Public Sub New(ByVal errors As OleDbError())
            MyBase.New(errors(0).Message)
            m_Errors = errors
        End Sub

        ''' <summary>
        ''' Errors is an array here, unlike System.Data.OleDb, where it is an OleDbErrorCollection,
        ''' so its size is Length in this stub and Count there.
        ''' </summary>
        Public ReadOnly Property Errors() As OleDbError()
            Get
                Return m_Errors
            End Get
        End Property

        '----a backend's error reaches the program as an OleDbException, as from OLE DB
        Friend Shared Function FromBackend(ByVal ex As Exception) As Exception
            If TypeOf ex Is OdbcException Then
                Dim myErrors As New List(Of OleDbError)
                For Each myError As OdbcError In CType(ex, OdbcException).Errors
                    myErrors.Add(New OleDbError(myError.Source, myError.Message))
                Next
                Return New OleDbException(myErrors.ToArray())
            ElseIf TypeOf ex Is Common.DbException Then
                Return New OleDbException(ex.Source, ex.Message)
            End If
            Return ex
        End Function
    End Class

    Public Class OleDbConnection
        Private m_strConnect As String
        '----the backend's connection, and which provider it stands for
        Private myBackend As Common.DbConnection = Nothing
        Private myJetFlag As Boolean = False

        '----SQL Server's SysObjects, for the database's public schema, in the order of their ids
        Private Const mySysObjectsSQL As String =
            "CREATE TEMP VIEW sysobjects AS " &
            "SELECT c.relname::text AS name, CASE c.relkind WHEN 'v' THEN 'V' ELSE 'U' END AS type, c.oid::bigint AS id " &
            "FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace " &
            "WHERE n.nspname = 'public' AND c.relkind IN ('r', 'p', 'v') " &
            "UNION ALL SELECT p.proname::text, 'P', p.oid::bigint FROM pg_proc p JOIN pg_namespace n ON n.oid = p.pronamespace " &
            "WHERE n.nspname = 'public' AND p.prokind IN ('f', 'p') ORDER BY id"

        '----Jet's MSysObjects: tables are Type 1 and saved queries (views) Type 5
        Private Const myMSysObjectsSQL As String =
            "CREATE TEMP VIEW MSysObjects AS " &
            "SELECT name AS Name, CASE type WHEN 'table' THEN 1 ELSE 5 END AS Type FROM main.sqlite_master " &
            "WHERE type IN ('table', 'view') AND name NOT LIKE 'sqlite\_%' ESCAPE '\'"

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(JetLeftFunction))
        End Sub

        Public Sub New(ByVal connectionString As String)
            m_strConnect = connectionString
        End Sub

        ''' <summary>
        ''' Open does not check the connection's state, unlike System.Data.OleDb, which throws
        ''' InvalidOperationException when the connection is already open; here a second call opens
        ''' a further backend connection and holds only that one.
        ''' </summary>
        Public Sub Open()
            Dim myParameters As New Common.DbConnectionStringBuilder()
            myParameters.ConnectionString = m_strConnect
            Dim myProvider As String = ConnectValue(myParameters, "Provider")
            Try
                If myProvider.StartsWith("SQLOLEDB", StringComparison.OrdinalIgnoreCase) Then
                    Dim myOdbcParameters As New OdbcConnectionStringBuilder()
                    myOdbcParameters("Driver") = "{PostgreSQL Unicode}"
                    myOdbcParameters("Server") = ConnectValue(myParameters, "Data Source")
                    myOdbcParameters("Database") = ConnectValue(myParameters, "Initial Catalog")
                    myOdbcParameters("Uid") = ConnectValue(myParameters, "User ID")
                    myOdbcParameters("Pwd") = ConnectValue(myParameters, "Password")
                    myBackend = New OdbcConnection(myOdbcParameters.ConnectionString)
                    myBackend.Open()
                    ExecuteNonQuery(mySysObjectsSQL)
                ElseIf myProvider.StartsWith("Microsoft.Jet.OLEDB", StringComparison.OrdinalIgnoreCase) Then
                    '----as with Jet, no file is made: the database and the system database must exist
                    For Each myFile As String In New String() {ConnectValue(myParameters, "Data Source"), ConnectValue(myParameters, "Jet OLEDB:System database")}
                        If Not IO.File.Exists(myFile) Then
                            Throw New OleDbException("Microsoft JET Database Engine", "Could not find file '" & myFile & "'.")
                        End If
                    Next
                    Dim mySqliteParameters As New SqliteConnectionStringBuilder()
                    mySqliteParameters.DataSource = ConnectValue(myParameters, "Data Source")
                    myBackend = New SqliteConnection(mySqliteParameters.ConnectionString)
                    myBackend.Open()
                    myJetFlag = True
                    '----the file's own MSysObjects keeps its forms, reports, macros and modules
                    Dim myCommand As Common.DbCommand = CreateCommand("SELECT count(*) FROM main.sqlite_master WHERE type = 'table' AND name = 'MSysObjects' COLLATE NOCASE")
                    If CInt(myCommand.ExecuteScalar()) > 0 Then
                        ExecuteNonQuery(myMSysObjectsSQL & " UNION ALL SELECT Name, Type FROM main.MSysObjects")
                    Else
                        ExecuteNonQuery(myMSysObjectsSQL)
                    End If
                Else
                    ' An unregistered provider raises OleDbException in this stub, unlike
                    ' System.Data.OleDb, which throws InvalidOperationException with this message.
                    Throw New OleDbException("OLE DB", "The '" & myProvider & "' provider is not registered on the local machine.")
                End If
            Catch ex As Exception
                Close()
                Throw OleDbException.FromBackend(ex)
            End Try
        End Sub

        Public Sub Close()
            If Not myBackend Is Nothing Then myBackend.Close()
        End Sub

        Private Shared Function ConnectValue(ByVal myParameters As Common.DbConnectionStringBuilder, ByVal myKey As String) As String
            Dim myValue As Object = Nothing
            If myParameters.TryGetValue(myKey, myValue) Then Return CStr(myValue).Trim()
            Return ""
        End Function

        '----a command of the backend; Jet's Left, Mid and Len reach SQLite in a form it takes
        Friend Function CreateCommand(ByVal mySQL As String) As Common.DbCommand
            If myJetFlag Then
                mySQL = Regex.Replace(mySQL, "(?<![\[""])\bLeft\s*\(", "[Left](", RegexOptions.IgnoreCase)
                mySQL = Regex.Replace(mySQL, "\bMid\s*\(", "substr(", RegexOptions.IgnoreCase)
                mySQL = Regex.Replace(mySQL, "\bLen\s*\(", "length(", RegexOptions.IgnoreCase)
            End If
            Dim myCommand As Common.DbCommand = myBackend.CreateCommand()
            myCommand.CommandText = mySQL
            Return myCommand
        End Function

        Friend Function ExecuteNonQuery(ByVal mySQL As String) As Integer
            Try
                Return CreateCommand(mySQL).ExecuteNonQuery()
            Catch ex As Exception
                Throw OleDbException.FromBackend(ex)
            End Try
        End Function

        Friend Function ExecuteReader(ByVal mySQL As String, ByVal behavior As CommandBehavior) As IDataReader
            Try
                Dim mySpHelp As Match = Regex.Match(mySQL, "^\s*sp_help\s+(?:\[((?:[^\]]|\]\])*)\]|([^\s\[\];]+))\s*;?\s*$", RegexOptions.IgnoreCase)
                If mySpHelp.Success And Not myJetFlag Then
                    Return SpHelp(mySpHelp.Groups(1).Value.Replace("]]", "]") & mySpHelp.Groups(2).Value)
                End If
                Return CreateCommand(mySQL).ExecuteReader(behavior)
            Catch ex As Exception
                Throw OleDbException.FromBackend(ex)
            End Try
        End Function

        '----sp_help's result sets, each computed for the named object, whose name is each "?"
        Private Const myRelation As String = "to_regclass(format('public.%I', ?::text))"
        Private Const mySpHelpName As String =
            "SELECT name AS ""Name"", 'public' AS ""Owner"", " &
            "CASE type WHEN 'U' THEN 'user table' WHEN 'V' THEN 'view' ELSE 'stored procedure' END AS ""Type"" " &
            "FROM sysobjects WHERE name = ? LIMIT 1"
        Private Const mySpHelpColumns As String =
            "SELECT column_name::text AS ""Column_name"", data_type::text AS ""Type"", " &
            "character_maximum_length::int AS ""Length"", is_nullable::text AS ""Nullable"" " &
            "FROM information_schema.columns WHERE table_schema = 'public' AND table_name = ? ORDER BY ordinal_position"
        Private Const mySpHelpIdentity As String =
            "SELECT a.attname::text AS ""Identity"", s.seqstart AS ""Seed"", s.seqincrement AS ""Increment"" " &
            "FROM pg_attribute a JOIN pg_sequence s ON s.seqrelid = pg_get_serial_sequence(a.attrelid::regclass::text, a.attname)::regclass " &
            "WHERE a.attrelid = " & myRelation & " AND a.attnum > 0 AND NOT a.attisdropped"
        Private Const mySpHelpRowGuid As String =
            "SELECT a.attname::text AS ""RowGuidCol"" FROM pg_attribute a " &
            "WHERE a.attrelid = " & myRelation & " AND a.attnum > 0 AND NOT a.attisdropped AND a.atttypid = 'uuid'::regtype LIMIT 1"
        Private Const mySpHelpFileGroup As String =
            "SELECT coalesce(t.spcname, d.spcname)::text AS ""Data_located_on_filegroup"" " &
            "FROM pg_class c LEFT JOIN pg_tablespace t ON t.oid = c.reltablespace, pg_database b JOIN pg_tablespace d ON d.oid = b.dattablespace " &
            "WHERE b.datname = current_database() AND c.oid = " & myRelation
        Private Const mySpHelpIndexes As String =
            "SELECT i.relname::text AS index_name, concat_ws(', ', CASE WHEN x.indisclustered THEN 'clustered' ELSE 'nonclustered' END, " &
            "CASE WHEN x.indisunique THEN 'unique' END, CASE WHEN x.indisprimary THEN 'primary key' END) AS index_description, " &
            "(SELECT string_agg(pg_get_indexdef(x.indexrelid, k, true), ', ' ORDER BY k) FROM generate_series(1, x.indnkeyatts) k) AS index_keys " &
            "FROM pg_index x JOIN pg_class i ON i.oid = x.indexrelid WHERE x.indrelid = " & myRelation & " ORDER BY 1"
        Private Const mySpHelpConstraints As String =
            "SELECT CASE k.contype WHEN 'p' THEN 'PRIMARY KEY' WHEN 'f' THEN 'FOREIGN KEY' WHEN 'u' THEN 'UNIQUE' " &
            "WHEN 'c' THEN 'CHECK' ELSE 'EXCLUDE' END AS constraint_type, k.conname::text AS constraint_name, " &
            "pg_get_constraintdef(k.oid) AS constraint_keys FROM pg_constraint k WHERE k.conrelid = " & myRelation & " ORDER BY 2"
        Private Const mySpHelpReferences As String =
            "SELECT current_database() || '.' || k.conrelid::regclass::text || ': ' || k.conname AS ""Table is referenced by foreign key"" " &
            "FROM pg_constraint k WHERE k.contype = 'f' AND k.confrelid = " & myRelation & " ORDER BY 1"
        Private Const mySpHelpParameters As String =
            "SELECT p.parameter_name::text AS ""Parameter_name"", p.data_type::text AS ""Type"", p.ordinal_position::int AS ""Param_order"" " &
            "FROM information_schema.parameters p JOIN information_schema.routines r " &
            "ON r.specific_schema = p.specific_schema AND r.specific_name = p.specific_name " &
            "WHERE r.routine_schema = 'public' AND r.routine_name = ? ORDER BY r.specific_name, p.ordinal_position"

        Private Function SpHelp(ByVal myName As String) As IDataReader
            Dim myTables As New List(Of DataTable)
            Dim myObject As DataTable = CatalogTable(mySpHelpName, myName)
            If myObject.Rows.Count = 0 Then
                Throw New OleDbException("Microsoft OLE DB Provider for SQL Server", "The object '" & myName &
                    "' does not exist in database '" & myBackend.Database & "' or is invalid for this operation.")
            End If
            myTables.Add(myObject)
            Dim myType As String = CStr(myObject.Rows(0)("Type"))
            If myType = "stored procedure" Then
                myTables.Add(CatalogTable(mySpHelpParameters, myName))
            Else
                myTables.Add(CatalogTable(mySpHelpColumns, myName))
                myTables.Add(CatalogTable(mySpHelpIdentity, myName))
                If myTables(2).Rows.Count = 0 Then myTables(2).Rows.Add("No identity column defined.")
                myTables.Add(CatalogTable(mySpHelpRowGuid, myName))
                If myTables(3).Rows.Count = 0 Then myTables(3).Rows.Add("No rowguidcol column defined.")
                If myType = "user table" Then
                    myTables.Add(CatalogTable(mySpHelpFileGroup, myName))
                    myTables.Add(CatalogTable(mySpHelpIndexes, myName))
                    myTables.Add(CatalogTable(mySpHelpConstraints, myName))
                    myTables.Add(CatalogTable(mySpHelpReferences, myName))
                End If
            End If
            Return New DataTableReader(myTables.ToArray())
        End Function

        Private Function CatalogTable(ByVal mySQL As String, ByVal myName As String) As DataTable
            Dim myCommand As OdbcCommand = CType(CreateCommand(mySQL), OdbcCommand)
            myCommand.Parameters.Add(New OdbcParameter("name", myName))
            Dim myTable As New DataTable()
            Dim myAdapter As New OdbcDataAdapter(myCommand)
            myAdapter.Fill(myTable)
            Return myTable
        End Function
    End Class

    '----Jet's Left(s, n), which SQLite's parser reads as a keyword unless it is bracketed
    <SqliteFunction(Name:="Left", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class JetLeftFunction
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Or IsDBNull(args(1)) Then Return DBNull.Value
            Dim myText As String = CStr(args(0))
            Return myText.Substring(0, Math.Min(CInt(args(1)), myText.Length))
        End Function
    End Class

    Public Class OleDbCommand
        Private mySQL As String
        Private myConnection As OleDbConnection

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            mySQL = cmdText
            myConnection = connection
        End Sub

        Public Function ExecuteReader(ByVal behavior As CommandBehavior) As OleDbDataReader
            Return New OleDbDataReader(myConnection.ExecuteReader(mySQL, behavior))
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return myConnection.ExecuteNonQuery(mySQL)
        End Function
    End Class

    Public Class OleDbDataReader
        '----the backend's reader, or sp_help's tables
        Private myReader As IDataReader

        Friend Sub New(ByVal reader As IDataReader)
            myReader = reader
        End Sub

        Public Function Read() As Boolean
            Try
                Return myReader.Read()
            Catch ex As Exception
                Throw OleDbException.FromBackend(ex)
            End Try
        End Function

        Public Function GetValue(ByVal ordinal As Integer) As Object
            Return myReader.GetValue(ordinal)
        End Function

        Public Sub Close()
            myReader.Close()
        End Sub

        Friend ReadOnly Property Backend() As IDataReader
            Get
                Return myReader
            End Get
        End Property

        Friend Function NextResult() As Boolean
            Try
                Return myReader.NextResult()
            Catch ex As Exception
                Throw OleDbException.FromBackend(ex)
            End Try
        End Function
    End Class

    Public Class OleDbDataAdapter
        Private myCommand As OleDbCommand

        Public Sub New(ByVal selectCommand As OleDbCommand)
            myCommand = selectCommand
        End Sub

        '----each result set fills a table: srcTable, then srcTable1, srcTable2, ... as OLE DB names them
        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            ' Fill here does not open a closed connection, unlike DbDataAdapter.Fill, which opens
            ' it for the call and closes it afterwards; the connection must already be open.
            Dim myReader As OleDbDataReader = myCommand.ExecuteReader(CommandBehavior.Default)
            Dim myRowCount As Integer = 0
            Dim myResultCount As Integer = 0
            Try
                Do
                    Dim myFieldCount As Integer = myReader.Backend.FieldCount
                    If myFieldCount > 0 Then
                        Dim myTableName As String = srcTable
                        If myResultCount > 0 Then myTableName = srcTable & myResultCount
                        myResultCount += 1
                        Dim myTable As DataTable
                        If dataSet.Tables.Contains(myTableName) Then
                            myTable = dataSet.Tables(myTableName)
                        Else
                            myTable = dataSet.Tables.Add(myTableName)
                        End If
                        '----a repeated column name gets a number, as OLE DB gives it
                        Dim myColumns(myFieldCount - 1) As String
                        For i As Integer = 0 To myFieldCount - 1
                            Dim myName As String = myReader.Backend.GetName(i)
                            myColumns(i) = myName
                            Dim mySuffix As Integer = 0
                            While Array.IndexOf(myColumns, myColumns(i), 0, i) >= 0
                                mySuffix += 1
                                myColumns(i) = myName & mySuffix
                            End While
                            If Not myTable.Columns.Contains(myColumns(i)) Then
                                myTable.Columns.Add(myColumns(i), myReader.Backend.GetFieldType(i))
                            End If
                        Next
                        While myReader.Read()
                            Dim myRow As DataRow = myTable.NewRow()
                            For i As Integer = 0 To myFieldCount - 1
                                myRow(myColumns(i)) = myReader.GetValue(i)
                            Next
                            myTable.Rows.Add(myRow)
                            myRowCount += 1
                        End While
                    End If
                Loop While myReader.NextResult()
            Finally
                myReader.Close()
            End Try
            Return myRowCount
        End Function
    End Class

End Namespace
