' Stand-in for System.Data.OleDb over the Jet OLE DB provider (Access .mdb files), which Mono
' lacks: the classes and members the program calls, handing each statement on to SQLite through
' Mono.Data.Sqlite. The SQL stays Jet's; ToSqlite rewrites what SQLite reads otherwise.
Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        [Integer] = 3
        [Date] = 7
        [Boolean] = 11
    End Enum

    Public Class OleDbConnection
        Friend Db As Global.Mono.Data.Sqlite.SqliteConnection
        Private m_strConnect As String

        ' Only the Jet string's Data Source (the database file) is used.
        Public Property ConnectionString As String
            Get
                Return m_strConnect
            End Get
            Set(value As String)
                m_strConnect = value
                Dim strFile As String = Text.RegularExpressions.Regex.Match(value, "Data Source=([^;]*)", Text.RegularExpressions.RegexOptions.IgnoreCase).Groups(1).Value.Trim()
                Db = New Global.Mono.Data.Sqlite.SqliteConnection("Data Source=" & strFile.Replace("\"c, IO.Path.DirectorySeparatorChar) & ";FailIfMissing=True")
            End Set
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return Db.State
            End Get
        End Property

        Public Sub Open()
            Db.Open()
        End Sub

        Public Sub Close()
            Db.Close()
        End Sub
    End Class

    Public Class OleDbParameter
        Public Value As Object
        Public SourceColumn As String
    End Class

    ' Jet binds parameters by position, so names and types are not kept.
    Public Class OleDbParameterCollection
        Inherits List(Of OleDbParameter)

        Public Overloads Function Add(name As String, type As OleDbType, size As Integer, sourceColumn As String) As OleDbParameter
            Add(New OleDbParameter With {.SourceColumn = sourceColumn})
            Return Me(Count - 1)
        End Function

        Public Function AddWithValue(name As String, value As Object) As OleDbParameter
            Add(New OleDbParameter With {.Value = value})
            Return Me(Count - 1)
        End Function
    End Class

    Public Class OleDbCommand
        Public Property Connection As OleDbConnection
        Public Property CommandType As CommandType
        Public Property CommandText As String
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        ' Each ? or @Name becomes @p0, @p1... in order of appearance, bound to Parameters in order;
        ' #MM/dd/yyyy# becomes a quoted ISO date and @@IDENTITY last_insert_rowid(). Quoted text stays.
        Friend Function ToSqlite() As Global.Mono.Data.Sqlite.SqliteCommand
            Dim intNext As Integer = 0
            Dim cmd As New Global.Mono.Data.Sqlite.SqliteCommand(Connection.Db)
            cmd.CommandText = Text.RegularExpressions.Regex.Replace(CommandText, "'[^']*'|#(\d+)/(\d+)/(\d+)#|@@IDENTITY|\?|@\w+",
                Function(m As Text.RegularExpressions.Match) As String
                    If m.Value.StartsWith("'") Then Return m.Value
                    If m.Value.StartsWith("#") Then Return String.Format("'{0:0000}-{1:00}-{2:00}'", CInt(m.Groups(3).Value), CInt(m.Groups(1).Value), CInt(m.Groups(2).Value))
                    If m.Value.StartsWith("@@") Then Return "last_insert_rowid()"
                    intNext += 1
                    Return "@p" & (intNext - 1)
                End Function, Text.RegularExpressions.RegexOptions.IgnoreCase)
            For i As Integer = 0 To Parameters.Count - 1
                cmd.Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter("@p" & i) With {.Value = Parameters(i).Value, .SourceColumn = Parameters(i).SourceColumn})
            Next
            Return cmd
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd As Global.Mono.Data.Sqlite.SqliteCommand = ToSqlite()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Using cmd As Global.Mono.Data.Sqlite.SqliteCommand = ToSqlite()
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(ToSqlite().ExecuteReader())
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly m_rdr As Global.Mono.Data.Sqlite.SqliteDataReader

        Friend Sub New(rdr As Global.Mono.Data.Sqlite.SqliteDataReader)
            m_rdr = rdr
        End Sub

        Public Function Read() As Boolean
            Return m_rdr.Read()
        End Function

        Public Sub Close()
            m_rdr.Close()
        End Sub

        Default Public ReadOnly Property Item(name As String) As Object
            Get
                Return m_rdr(name)
            End Get
        End Property
    End Class

    ' Fill and Update run through SQLite's own adapter, which opens and closes a closed connection.
    Public Class OleDbDataAdapter
        Public Property SelectCommand As OleDbCommand
        Public Property InsertCommand As OleDbCommand

        Public Function Fill(ds As DataSet) As Integer
            Return Fill(ds, "Table")
        End Function

        Public Function Fill(ds As DataSet, table As String) As Integer
            Using cmd As Global.Mono.Data.Sqlite.SqliteCommand = SelectCommand.ToSqlite(), a As New Global.Mono.Data.Sqlite.SqliteDataAdapter(cmd)
                Return a.Fill(ds, table)
            End Using
        End Function

        Public Function Fill(dt As DataTable) As Integer
            Using cmd As Global.Mono.Data.Sqlite.SqliteCommand = SelectCommand.ToSqlite(), a As New Global.Mono.Data.Sqlite.SqliteDataAdapter(cmd)
                Return a.Fill(dt)
            End Using
        End Function

        ' Inserts the table's added rows through InsertCommand, each parameter from its SourceColumn.
        Public Function Update(ds As DataSet, table As String) As Integer
            Using cmd As Global.Mono.Data.Sqlite.SqliteCommand = InsertCommand.ToSqlite(), a As New Global.Mono.Data.Sqlite.SqliteDataAdapter With {.InsertCommand = cmd}
                Return a.Update(ds, table)
            End Using
        End Function
    End Class

End Namespace
